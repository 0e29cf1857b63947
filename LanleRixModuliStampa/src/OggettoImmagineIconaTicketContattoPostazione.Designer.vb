<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OggettoImmagineIconaTicketContattoPostazione
    Inherits LanleRix.ModuliStampa.OggettoImmagineBitmap

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBoxDefaultVietato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxDefault As System.Windows.Forms.PictureBox

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoImmagineIconaTicketContattoPostazione))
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
        'OggettoImmagineIconaTicketContattoPostazione
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBoxDefaultVietato)
        Me.Controls.Add(Me.PictureBoxDefault)
        Me.Name = "OggettoImmagineIconaTicketContattoPostazione"
        Me.Controls.SetChildIndex(Me.PictureBoxDefault, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxDefaultVietato, 0)
        CType(Me.PictureBoxDefaultVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
