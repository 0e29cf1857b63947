Partial Class OggettoImmaginePostazioneIconaPostazione
    Inherits OggettoImmagineBitmap

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoImmaginePostazioneIconaPostazione))
        Me.PictureBoxDefault = New System.Windows.Forms.PictureBox()
        Me.PictureBoxDefaultVietato = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDefaultVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxDefault
        '
        Me.PictureBoxDefault.Image = CType(resources.GetObject("PictureBoxDefault.Image"), System.Drawing.Image)
        Me.PictureBoxDefault.Location = New System.Drawing.Point(32, 48)
        Me.PictureBoxDefault.Name = "PictureBoxDefault"
        Me.PictureBoxDefault.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxDefault.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxDefault.TabIndex = 1
        Me.PictureBoxDefault.TabStop = False
        Me.PictureBoxDefault.Visible = False
        '
        'PictureBoxDefaultVietato
        '
        Me.PictureBoxDefaultVietato.Image = CType(resources.GetObject("PictureBoxDefaultVietato.Image"), System.Drawing.Image)
        Me.PictureBoxDefaultVietato.Location = New System.Drawing.Point(8, 48)
        Me.PictureBoxDefaultVietato.Name = "PictureBoxDefaultVietato"
        Me.PictureBoxDefaultVietato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxDefaultVietato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxDefaultVietato.TabIndex = 2
        Me.PictureBoxDefaultVietato.TabStop = False
        Me.PictureBoxDefaultVietato.Visible = False
        '
        'OggettoImmagineIconaPostazione
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBoxDefaultVietato)
        Me.Controls.Add(Me.PictureBoxDefault)
        Me.Name = "OggettoImmagineIconaPostazione"
        Me.Controls.SetChildIndex(Me.PictureBoxDefault, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxDefaultVietato, 0)
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDefaultVietato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBoxDefault As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxDefaultVietato As System.Windows.Forms.PictureBox

End Class
