Partial Class OggettoImmagineIconaServizioEnterpriseProprietario
    Inherits LanleRix.ModuliStampa.OggettoImmagineBitmap

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBoxDefault As PictureBox
    Friend WithEvents PictureBoxDefaultVietato As PictureBox

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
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
        Me.PictureBoxDefault.Location = New System.Drawing.Point(56, 32)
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

End Class
