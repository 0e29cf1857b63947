<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàDocumento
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàDocumento))
        Me.PictureBoxIconaEstensione = New System.Windows.Forms.PictureBox()
        Me.ButtonApriLink = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonSalvaFile = New System.Windows.Forms.Button()
        Me.ButtonApriFile = New System.Windows.Forms.Button()
        Me.TextBoxNomeDocumento = New System.Windows.Forms.TextBox()
        Me.ButtonSfoglia = New System.Windows.Forms.Button()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelNomeDocumento = New System.Windows.Forms.Label()
        CType(Me.PictureBoxIconaEstensione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxIconaEstensione
        '
        Me.PictureBoxIconaEstensione.BackColor = System.Drawing.Color.White
        Me.PictureBoxIconaEstensione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxIconaEstensione.Image = CType(resources.GetObject("PictureBoxIconaEstensione.Image"), System.Drawing.Image)
        Me.PictureBoxIconaEstensione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxIconaEstensione.Location = New System.Drawing.Point(8, 25)
        Me.PictureBoxIconaEstensione.Name = "PictureBoxIconaEstensione"
        Me.PictureBoxIconaEstensione.Size = New System.Drawing.Size(24, 24)
        Me.PictureBoxIconaEstensione.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxIconaEstensione.TabIndex = 52
        Me.PictureBoxIconaEstensione.TabStop = False
        '
        'ButtonApriLink
        '
        Me.ButtonApriLink.Enabled = False
        Me.ButtonApriLink.ImageKey = "ICONA_MENU_EXPLORER.png"
        Me.ButtonApriLink.ImageList = Me.ImageListBottoni
        Me.ButtonApriLink.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonApriLink.Location = New System.Drawing.Point(112, 75)
        Me.ButtonApriLink.Name = "ButtonApriLink"
        Me.ButtonApriLink.Size = New System.Drawing.Size(32, 29)
        Me.ButtonApriLink.TabIndex = 51
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.Empty
        Me.ImageListBottoni.Images.SetKeyName(0, "ICONA_MENU_EXPLORER.png")
        Me.ImageListBottoni.Images.SetKeyName(1, "ICONA_MENU_CARTELLA_APERTA.png")
        Me.ImageListBottoni.Images.SetKeyName(2, "ICONA_MENU_SALVA.png")
        '
        'ButtonSalvaFile
        '
        Me.ButtonSalvaFile.Enabled = False
        Me.ButtonSalvaFile.ImageKey = "ICONA_MENU_SALVA.png"
        Me.ButtonSalvaFile.ImageList = Me.ImageListBottoni
        Me.ButtonSalvaFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonSalvaFile.Location = New System.Drawing.Point(48, 75)
        Me.ButtonSalvaFile.Name = "ButtonSalvaFile"
        Me.ButtonSalvaFile.Size = New System.Drawing.Size(32, 29)
        Me.ButtonSalvaFile.TabIndex = 50
        '
        'ButtonApriFile
        '
        Me.ButtonApriFile.Enabled = False
        Me.ButtonApriFile.ImageKey = "ICONA_MENU_CARTELLA_APERTA.png"
        Me.ButtonApriFile.ImageList = Me.ImageListBottoni
        Me.ButtonApriFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonApriFile.Location = New System.Drawing.Point(80, 75)
        Me.ButtonApriFile.Name = "ButtonApriFile"
        Me.ButtonApriFile.Size = New System.Drawing.Size(32, 29)
        Me.ButtonApriFile.TabIndex = 49
        '
        'TextBoxNomeDocumento
        '
        Me.TextBoxNomeDocumento.Location = New System.Drawing.Point(40, 27)
        Me.TextBoxNomeDocumento.Name = "TextBoxNomeDocumento"
        Me.TextBoxNomeDocumento.Size = New System.Drawing.Size(344, 20)
        Me.TextBoxNomeDocumento.TabIndex = 47
        Me.TextBoxNomeDocumento.Text = "TextBoxNomeDocumento"
        '
        'ButtonSfoglia
        '
        Me.ButtonSfoglia.Enabled = False
        Me.ButtonSfoglia.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonSfoglia.Location = New System.Drawing.Point(392, 27)
        Me.ButtonSfoglia.Name = "ButtonSfoglia"
        Me.ButtonSfoglia.Size = New System.Drawing.Size(32, 20)
        Me.ButtonSfoglia.TabIndex = 48
        Me.ButtonSfoglia.Text = "..."
        '
        'ButtonHelp
        '
        Me.ButtonHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonHelp.Location = New System.Drawing.Point(8, 75)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(32, 29)
        Me.ButtonHelp.TabIndex = 46
        Me.ButtonHelp.Text = "?"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAnnulla.Location = New System.Drawing.Point(352, 75)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 29)
        Me.ButtonAnnulla.TabIndex = 45
        Me.ButtonAnnulla.Text = "ButtonAnnulla"
        '
        'ButtonOK
        '
        Me.ButtonOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonOK.Location = New System.Drawing.Point(272, 75)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 29)
        Me.ButtonOK.TabIndex = 44
        Me.ButtonOK.Text = "ButtonOK"
        '
        'LabelNomeDocumento
        '
        Me.LabelNomeDocumento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomeDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNomeDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeDocumento.Location = New System.Drawing.Point(40, 11)
        Me.LabelNomeDocumento.Name = "LabelNomeDocumento"
        Me.LabelNomeDocumento.Size = New System.Drawing.Size(344, 16)
        Me.LabelNomeDocumento.TabIndex = 43
        Me.LabelNomeDocumento.Text = "LabelNomeDocumento"
        Me.LabelNomeDocumento.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormProprietàDocumento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 111)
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
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormProprietàDocumento"
        CType(Me.PictureBoxIconaEstensione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBoxIconaEstensione As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonApriLink As System.Windows.Forms.Button
    Friend WithEvents ButtonSalvaFile As System.Windows.Forms.Button
    Friend WithEvents ButtonApriFile As System.Windows.Forms.Button
    Friend WithEvents TextBoxNomeDocumento As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSfoglia As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelNomeDocumento As System.Windows.Forms.Label
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
End Class
