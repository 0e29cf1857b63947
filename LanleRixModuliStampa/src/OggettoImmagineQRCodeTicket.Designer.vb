Partial Class OggettoImmagineQRCodeTicket
    Inherits OggettoImmagineBitmap

    'sovrascrive il dispose dell'utente Control per pulire l'elenco dei componenti
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: le procedure che seguono sono richieste da Progettazione Windows Form
    'Possono essere modificate nell'ambiente di Progettazione Windows Form.  
    'Non modificarle nell'ambito dell'editor del codice.

    Friend WithEvents PictureBoxDefault As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoImmagineQRCodeOggettoHardware))
        Me.PictureBoxDefault = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxDefault
        '
        Me.PictureBoxDefault.Image = CType(resources.GetObject("PictureBoxDefault.Image"), System.Drawing.Image)
        Me.PictureBoxDefault.Location = New System.Drawing.Point(80, 72)
        Me.PictureBoxDefault.Name = "PictureBoxDefault"
        Me.PictureBoxDefault.Size = New System.Drawing.Size(74, 74)
        Me.PictureBoxDefault.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxDefault.TabIndex = 1
        Me.PictureBoxDefault.TabStop = False
        Me.PictureBoxDefault.Visible = False
        '
        'OggettoImmagineQRCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBoxDefault)
        Me.Name = "OggettoImmagineQRCode"
        Me.Size = New System.Drawing.Size(182, 163)
        Me.Controls.SetChildIndex(Me.PictureBoxDefault, 0)
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
