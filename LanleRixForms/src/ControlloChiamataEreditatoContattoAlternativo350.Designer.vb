<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoContattoAlternativo350
    Inherits LanleRix.Forms._ControlloChiamataGenerico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoContattoAlternativo350))
        Me.TextBoxNomeContattoAlternativo = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneNomeContattoAlternativo = New System.Windows.Forms.Label()
        Me.TextBoxEMailContattoAlternativo = New System.Windows.Forms.TextBox()
        Me.TextBoxTelefonoContattoAlternativo = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneEMailContattoAlternativo = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTelefonoContattoAlternativo = New System.Windows.Forms.Label()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.TextBoxIndirizzoContattoAlternativo = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneIndirizzoContattoAlternativo = New System.Windows.Forms.Label()
        Me.TextBoxNoteContattoAlternativo = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneNoteContattoAlternativo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TextBoxNomeContattoAlternativo
        '
        Me.TextBoxNomeContattoAlternativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNomeContattoAlternativo.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxNomeContattoAlternativo.Name = "TextBoxNomeContattoAlternativo"
        Me.TextBoxNomeContattoAlternativo.Size = New System.Drawing.Size(601, 20)
        Me.TextBoxNomeContattoAlternativo.TabIndex = 172
        Me.TextBoxNomeContattoAlternativo.Text = "TextBoxNomeContattoAlternativo"
        '
        'LabelDescrizioneNomeContattoAlternativo
        '
        Me.LabelDescrizioneNomeContattoAlternativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneNomeContattoAlternativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeContattoAlternativo.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneNomeContattoAlternativo.Name = "LabelDescrizioneNomeContattoAlternativo"
        Me.LabelDescrizioneNomeContattoAlternativo.Size = New System.Drawing.Size(601, 16)
        Me.LabelDescrizioneNomeContattoAlternativo.TabIndex = 171
        Me.LabelDescrizioneNomeContattoAlternativo.Text = "Descrizione contatto alternativo"
        '
        'TextBoxEMailContattoAlternativo
        '
        Me.TextBoxEMailContattoAlternativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxEMailContattoAlternativo.Location = New System.Drawing.Point(168, 64)
        Me.TextBoxEMailContattoAlternativo.Name = "TextBoxEMailContattoAlternativo"
        Me.TextBoxEMailContattoAlternativo.Size = New System.Drawing.Size(441, 20)
        Me.TextBoxEMailContattoAlternativo.TabIndex = 170
        Me.TextBoxEMailContattoAlternativo.Text = "TextBoxEMailContattoAlternativo"
        '
        'TextBoxTelefonoContattoAlternativo
        '
        Me.TextBoxTelefonoContattoAlternativo.Location = New System.Drawing.Point(8, 64)
        Me.TextBoxTelefonoContattoAlternativo.Name = "TextBoxTelefonoContattoAlternativo"
        Me.TextBoxTelefonoContattoAlternativo.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxTelefonoContattoAlternativo.TabIndex = 169
        Me.TextBoxTelefonoContattoAlternativo.Text = "TextBoxTelefonoContattoAlternativo"
        '
        'LabelDescrizioneEMailContattoAlternativo
        '
        Me.LabelDescrizioneEMailContattoAlternativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneEMailContattoAlternativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneEMailContattoAlternativo.Location = New System.Drawing.Point(168, 48)
        Me.LabelDescrizioneEMailContattoAlternativo.Name = "LabelDescrizioneEMailContattoAlternativo"
        Me.LabelDescrizioneEMailContattoAlternativo.Size = New System.Drawing.Size(441, 16)
        Me.LabelDescrizioneEMailContattoAlternativo.TabIndex = 168
        Me.LabelDescrizioneEMailContattoAlternativo.Text = "eMail alternativa"
        '
        'LabelDescrizioneTelefonoContattoAlternativo
        '
        Me.LabelDescrizioneTelefonoContattoAlternativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTelefonoContattoAlternativo.Location = New System.Drawing.Point(8, 48)
        Me.LabelDescrizioneTelefonoContattoAlternativo.Name = "LabelDescrizioneTelefonoContattoAlternativo"
        Me.LabelDescrizioneTelefonoContattoAlternativo.Size = New System.Drawing.Size(152, 16)
        Me.LabelDescrizioneTelefonoContattoAlternativo.TabIndex = 167
        Me.LabelDescrizioneTelefonoContattoAlternativo.Text = "Telefono alternativo"
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        '
        'TextBoxIndirizzoContattoAlternativo
        '
        Me.TextBoxIndirizzoContattoAlternativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzoContattoAlternativo.Location = New System.Drawing.Point(8, 104)
        Me.TextBoxIndirizzoContattoAlternativo.Multiline = True
        Me.TextBoxIndirizzoContattoAlternativo.Name = "TextBoxIndirizzoContattoAlternativo"
        Me.TextBoxIndirizzoContattoAlternativo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxIndirizzoContattoAlternativo.Size = New System.Drawing.Size(601, 48)
        Me.TextBoxIndirizzoContattoAlternativo.TabIndex = 174
        Me.TextBoxIndirizzoContattoAlternativo.Text = "TextBoxIndirizzoContattoAlternativo"
        '
        'LabelDescrizioneIndirizzoContattoAlternativo
        '
        Me.LabelDescrizioneIndirizzoContattoAlternativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneIndirizzoContattoAlternativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneIndirizzoContattoAlternativo.Location = New System.Drawing.Point(8, 88)
        Me.LabelDescrizioneIndirizzoContattoAlternativo.Name = "LabelDescrizioneIndirizzoContattoAlternativo"
        Me.LabelDescrizioneIndirizzoContattoAlternativo.Size = New System.Drawing.Size(601, 16)
        Me.LabelDescrizioneIndirizzoContattoAlternativo.TabIndex = 173
        Me.LabelDescrizioneIndirizzoContattoAlternativo.Text = "Indirizzo contatto alternativo"
        '
        'TextBoxNoteContattoAlternativo
        '
        Me.TextBoxNoteContattoAlternativo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteContattoAlternativo.Location = New System.Drawing.Point(8, 176)
        Me.TextBoxNoteContattoAlternativo.Multiline = True
        Me.TextBoxNoteContattoAlternativo.Name = "TextBoxNoteContattoAlternativo"
        Me.TextBoxNoteContattoAlternativo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteContattoAlternativo.Size = New System.Drawing.Size(601, 189)
        Me.TextBoxNoteContattoAlternativo.TabIndex = 176
        Me.TextBoxNoteContattoAlternativo.Text = "TextBoxNoteContattoAlternativo"
        '
        'LabelDescrizioneNoteContattoAlternativo
        '
        Me.LabelDescrizioneNoteContattoAlternativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneNoteContattoAlternativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNoteContattoAlternativo.Location = New System.Drawing.Point(8, 160)
        Me.LabelDescrizioneNoteContattoAlternativo.Name = "LabelDescrizioneNoteContattoAlternativo"
        Me.LabelDescrizioneNoteContattoAlternativo.Size = New System.Drawing.Size(601, 16)
        Me.LabelDescrizioneNoteContattoAlternativo.TabIndex = 175
        Me.LabelDescrizioneNoteContattoAlternativo.Text = "Note contatto alternativo"
        '
        'ControlloChiamataEreditatoContattoAlternativo350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TextBoxNoteContattoAlternativo)
        Me.Controls.Add(Me.LabelDescrizioneNoteContattoAlternativo)
        Me.Controls.Add(Me.TextBoxIndirizzoContattoAlternativo)
        Me.Controls.Add(Me.LabelDescrizioneIndirizzoContattoAlternativo)
        Me.Controls.Add(Me.TextBoxNomeContattoAlternativo)
        Me.Controls.Add(Me.LabelDescrizioneNomeContattoAlternativo)
        Me.Controls.Add(Me.TextBoxEMailContattoAlternativo)
        Me.Controls.Add(Me.TextBoxTelefonoContattoAlternativo)
        Me.Controls.Add(Me.LabelDescrizioneEMailContattoAlternativo)
        Me.Controls.Add(Me.LabelDescrizioneTelefonoContattoAlternativo)
        Me.Name = "ControlloChiamataEreditatoContattoAlternativo350"
        Me.Size = New System.Drawing.Size(618, 375)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneTelefonoContattoAlternativo, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneEMailContattoAlternativo, 0)
        Me.Controls.SetChildIndex(Me.TextBoxTelefonoContattoAlternativo, 0)
        Me.Controls.SetChildIndex(Me.TextBoxEMailContattoAlternativo, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneNomeContattoAlternativo, 0)
        Me.Controls.SetChildIndex(Me.TextBoxNomeContattoAlternativo, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneIndirizzoContattoAlternativo, 0)
        Me.Controls.SetChildIndex(Me.TextBoxIndirizzoContattoAlternativo, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneNoteContattoAlternativo, 0)
        Me.Controls.SetChildIndex(Me.TextBoxNoteContattoAlternativo, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxNomeContattoAlternativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneNomeContattoAlternativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxEMailContattoAlternativo As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxTelefonoContattoAlternativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneEMailContattoAlternativo As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTelefonoContattoAlternativo As System.Windows.Forms.Label
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents TextBoxIndirizzoContattoAlternativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneIndirizzoContattoAlternativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteContattoAlternativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneNoteContattoAlternativo As System.Windows.Forms.Label

End Class
