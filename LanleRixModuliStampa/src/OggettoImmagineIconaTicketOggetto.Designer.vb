Partial Class OggettoImmagineIconaTicketOggetto
    Inherits OggettoImmagineBitmap

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBoxDefaultVietato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxDefault As System.Windows.Forms.PictureBox

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoImmagineIconaTicketOggetto))
        Me.PictureBoxDefaultVietato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxDefault = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxDefaultVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxDefaultVietato
        '
        Me.PictureBoxDefaultVietato.Image = CType(resources.GetObject("PictureBoxDefaultVietato.Image"), System.Drawing.Image)
        Me.PictureBoxDefaultVietato.Location = New System.Drawing.Point(16, 48)
        Me.PictureBoxDefaultVietato.Name = "PictureBoxDefaultVietato"
        Me.PictureBoxDefaultVietato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxDefaultVietato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxDefaultVietato.TabIndex = 4
        Me.PictureBoxDefaultVietato.TabStop = False
        Me.PictureBoxDefaultVietato.Visible = False
        '
        'PictureBoxDefault
        '
        Me.PictureBoxDefault.Image = CType(resources.GetObject("PictureBoxDefault.Image"), System.Drawing.Image)
        Me.PictureBoxDefault.Location = New System.Drawing.Point(40, 48)
        Me.PictureBoxDefault.Name = "PictureBoxDefault"
        Me.PictureBoxDefault.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxDefault.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxDefault.TabIndex = 3
        Me.PictureBoxDefault.TabStop = False
        Me.PictureBoxDefault.Visible = False
        '
        'OggettoImmagineIconaTicketOggetto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBoxDefaultVietato)
        Me.Controls.Add(Me.PictureBoxDefault)
        Me.Name = "OggettoImmagineIconaTicketOggetto"
        Me.Controls.SetChildIndex(Me.PictureBoxDefault, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxDefaultVietato, 0)
        CType(Me.PictureBoxDefaultVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
