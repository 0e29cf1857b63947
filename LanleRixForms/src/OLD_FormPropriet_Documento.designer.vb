<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OLD_FormProprietàDocumento
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OLD_FormProprietàDocumento))
        Me.ButtonApriFile = New System.Windows.Forms.Button
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.TextBoxNomeDocumento = New System.Windows.Forms.TextBox
        Me.ButtonSfoglia = New System.Windows.Forms.Button
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelNomeDocumento = New System.Windows.Forms.Label
        Me.ButtonSalvaFile = New System.Windows.Forms.Button
        Me.ButtonApriLink = New System.Windows.Forms.Button
        Me.PictureBoxIconaEstensione = New System.Windows.Forms.PictureBox
        CType(Me.PictureBoxIconaEstensione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonApriFile
        '
        resources.ApplyResources(Me.ButtonApriFile, "ButtonApriFile")
        Me.ButtonApriFile.ImageList = Me.ImageListBottoni
        Me.ButtonApriFile.Name = "ButtonApriFile"
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Salva")
        Me.ImageListBottoni.Images.SetKeyName(1, "ApriFile")
        Me.ImageListBottoni.Images.SetKeyName(2, "ApriCollegamento")
        '
        'TextBoxNomeDocumento
        '
        resources.ApplyResources(Me.TextBoxNomeDocumento, "TextBoxNomeDocumento")
        Me.TextBoxNomeDocumento.Name = "TextBoxNomeDocumento"
        '
        'ButtonSfoglia
        '
        resources.ApplyResources(Me.ButtonSfoglia, "ButtonSfoglia")
        Me.ButtonSfoglia.Name = "ButtonSfoglia"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'LabelNomeDocumento
        '
        Me.LabelNomeDocumento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeDocumento, "LabelNomeDocumento")
        Me.LabelNomeDocumento.Name = "LabelNomeDocumento"
        '
        'ButtonSalvaFile
        '
        resources.ApplyResources(Me.ButtonSalvaFile, "ButtonSalvaFile")
        Me.ButtonSalvaFile.ImageList = Me.ImageListBottoni
        Me.ButtonSalvaFile.Name = "ButtonSalvaFile"
        '
        'ButtonApriLink
        '
        resources.ApplyResources(Me.ButtonApriLink, "ButtonApriLink")
        Me.ButtonApriLink.ImageList = Me.ImageListBottoni
        Me.ButtonApriLink.Name = "ButtonApriLink"
        '
        'PictureBoxIconaEstensione
        '
        Me.PictureBoxIconaEstensione.BackColor = System.Drawing.Color.White
        Me.PictureBoxIconaEstensione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBoxIconaEstensione, "PictureBoxIconaEstensione")
        Me.PictureBoxIconaEstensione.Name = "PictureBoxIconaEstensione"
        Me.PictureBoxIconaEstensione.TabStop = False
        '
        'FormProprietàDocumento
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.PictureBoxIconaEstensione)
        Me.Controls.Add(Me.ButtonApriLink)
        Me.Controls.Add(Me.ButtonSalvaFile)
        Me.Controls.Add(Me.ButtonApriFile)
        Me.Controls.Add(Me.TextBoxNomeDocumento)
        Me.Controls.Add(Me.ButtonSfoglia)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelNomeDocumento)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàDocumento"
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxIconaEstensione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonApriFile As System.Windows.Forms.Button
    Friend WithEvents TextBoxNomeDocumento As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSfoglia As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelNomeDocumento As System.Windows.Forms.Label
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonSalvaFile As System.Windows.Forms.Button
    Friend WithEvents ButtonApriLink As System.Windows.Forms.Button
    Friend WithEvents PictureBoxIconaEstensione As System.Windows.Forms.PictureBox
End Class
