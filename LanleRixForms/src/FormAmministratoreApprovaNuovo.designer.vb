<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAmministratoreApprovaNuovo
    Inherits System.Windows.Forms.Form

    'Il form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelDescrizioneNomeDominio = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeOggetto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataScadenzaApprovazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNoteApprovazione = New System.Windows.Forms.Label()
        Me.TextBoxNoteApprovazione = New System.Windows.Forms.TextBox()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.CalendarioPersonalizzatoScadenzaApprovazione = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.TextBoxNomeOggetto = New System.Windows.Forms.TextBox()
        Me.TextBoxNomeDominio = New System.Windows.Forms.TextBox()
        Me.RadioButtonOggettoLocale = New System.Windows.Forms.RadioButton()
        Me.RadioButtonOggettoDiDominio = New System.Windows.Forms.RadioButton()
        Me.CheckBoxApprovazioneAScadenza = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(320, 256)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 0
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneNomeDominio
        '
        Me.LabelDescrizioneNomeDominio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeDominio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNomeDominio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNomeDominio.Location = New System.Drawing.Point(8, 48)
        Me.LabelDescrizioneNomeDominio.Name = "LabelDescrizioneNomeDominio"
        Me.LabelDescrizioneNomeDominio.Size = New System.Drawing.Size(208, 16)
        Me.LabelDescrizioneNomeDominio.TabIndex = 50
        Me.LabelDescrizioneNomeDominio.Text = "Nome dominio"
        Me.LabelDescrizioneNomeDominio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneNomeOggetto
        '
        Me.LabelDescrizioneNomeOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNomeOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNomeOggetto.Location = New System.Drawing.Point(224, 48)
        Me.LabelDescrizioneNomeOggetto.Name = "LabelDescrizioneNomeOggetto"
        Me.LabelDescrizioneNomeOggetto.Size = New System.Drawing.Size(200, 16)
        Me.LabelDescrizioneNomeOggetto.TabIndex = 52
        Me.LabelDescrizioneNomeOggetto.Text = "Nome oggetto"
        Me.LabelDescrizioneNomeOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneDataScadenzaApprovazione
        '
        Me.LabelDescrizioneDataScadenzaApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataScadenzaApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataScadenzaApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataScadenzaApprovazione.Location = New System.Drawing.Point(176, 96)
        Me.LabelDescrizioneDataScadenzaApprovazione.Name = "LabelDescrizioneDataScadenzaApprovazione"
        Me.LabelDescrizioneDataScadenzaApprovazione.Size = New System.Drawing.Size(136, 16)
        Me.LabelDescrizioneDataScadenzaApprovazione.TabIndex = 56
        Me.LabelDescrizioneDataScadenzaApprovazione.Text = "Scadenza approvazione"
        Me.LabelDescrizioneDataScadenzaApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneNoteApprovazione
        '
        Me.LabelDescrizioneNoteApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNoteApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNoteApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNoteApprovazione.Location = New System.Drawing.Point(8, 144)
        Me.LabelDescrizioneNoteApprovazione.Name = "LabelDescrizioneNoteApprovazione"
        Me.LabelDescrizioneNoteApprovazione.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneNoteApprovazione.TabIndex = 60
        Me.LabelDescrizioneNoteApprovazione.Text = "Note approvazione"
        Me.LabelDescrizioneNoteApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxNoteApprovazione
        '
        Me.TextBoxNoteApprovazione.Location = New System.Drawing.Point(8, 160)
        Me.TextBoxNoteApprovazione.Multiline = True
        Me.TextBoxNoteApprovazione.Name = "TextBoxNoteApprovazione"
        Me.TextBoxNoteApprovazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteApprovazione.Size = New System.Drawing.Size(464, 88)
        Me.TextBoxNoteApprovazione.TabIndex = 61
        Me.TextBoxNoteApprovazione.Text = "TextBoxNoteApprovazione"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(400, 256)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 62
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'CalendarioPersonalizzatoScadenzaApprovazione
        '
        Me.CalendarioPersonalizzatoScadenzaApprovazione.Enabled = False
        Me.CalendarioPersonalizzatoScadenzaApprovazione.Location = New System.Drawing.Point(176, 112)
        Me.CalendarioPersonalizzatoScadenzaApprovazione.Name = "CalendarioPersonalizzatoScadenzaApprovazione"
        Me.CalendarioPersonalizzatoScadenzaApprovazione.ShowCheckBox = True
        Me.CalendarioPersonalizzatoScadenzaApprovazione.Size = New System.Drawing.Size(136, 24)
        Me.CalendarioPersonalizzatoScadenzaApprovazione.TabIndex = 63
        '
        'TextBoxNomeOggetto
        '
        Me.TextBoxNomeOggetto.Location = New System.Drawing.Point(224, 64)
        Me.TextBoxNomeOggetto.Name = "TextBoxNomeOggetto"
        Me.TextBoxNomeOggetto.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxNomeOggetto.TabIndex = 64
        Me.TextBoxNomeOggetto.Text = "TextBoxNomeOggetto"
        '
        'TextBoxNomeDominio
        '
        Me.TextBoxNomeDominio.Location = New System.Drawing.Point(8, 64)
        Me.TextBoxNomeDominio.Name = "TextBoxNomeDominio"
        Me.TextBoxNomeDominio.ReadOnly = True
        Me.TextBoxNomeDominio.Size = New System.Drawing.Size(208, 20)
        Me.TextBoxNomeDominio.TabIndex = 65
        Me.TextBoxNomeDominio.Text = "TextBoxNomeDominio"
        '
        'RadioButtonOggettoLocale
        '
        Me.RadioButtonOggettoLocale.AutoSize = True
        Me.RadioButtonOggettoLocale.Checked = True
        Me.RadioButtonOggettoLocale.Location = New System.Drawing.Point(16, 16)
        Me.RadioButtonOggettoLocale.Name = "RadioButtonOggettoLocale"
        Me.RadioButtonOggettoLocale.Size = New System.Drawing.Size(94, 17)
        Me.RadioButtonOggettoLocale.TabIndex = 66
        Me.RadioButtonOggettoLocale.TabStop = True
        Me.RadioButtonOggettoLocale.Text = "Oggetto locale"
        Me.RadioButtonOggettoLocale.UseVisualStyleBackColor = True
        '
        'RadioButtonOggettoDiDominio
        '
        Me.RadioButtonOggettoDiDominio.AutoSize = True
        Me.RadioButtonOggettoDiDominio.Location = New System.Drawing.Point(136, 16)
        Me.RadioButtonOggettoDiDominio.Name = "RadioButtonOggettoDiDominio"
        Me.RadioButtonOggettoDiDominio.Size = New System.Drawing.Size(113, 17)
        Me.RadioButtonOggettoDiDominio.TabIndex = 67
        Me.RadioButtonOggettoDiDominio.Text = "Oggetto di dominio"
        Me.RadioButtonOggettoDiDominio.UseVisualStyleBackColor = True
        '
        'CheckBoxApprovazioneAScadenza
        '
        Me.CheckBoxApprovazioneAScadenza.AutoSize = True
        Me.CheckBoxApprovazioneAScadenza.Location = New System.Drawing.Point(8, 96)
        Me.CheckBoxApprovazioneAScadenza.Name = "CheckBoxApprovazioneAScadenza"
        Me.CheckBoxApprovazioneAScadenza.Size = New System.Drawing.Size(149, 17)
        Me.CheckBoxApprovazioneAScadenza.TabIndex = 68
        Me.CheckBoxApprovazioneAScadenza.Text = "Approvazione a scadenza"
        Me.CheckBoxApprovazioneAScadenza.UseVisualStyleBackColor = True
        '
        'FormAlberoAmministratoriApprovaNuovoAmministratoreLocale
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(479, 288)
        Me.Controls.Add(Me.CheckBoxApprovazioneAScadenza)
        Me.Controls.Add(Me.RadioButtonOggettoDiDominio)
        Me.Controls.Add(Me.RadioButtonOggettoLocale)
        Me.Controls.Add(Me.TextBoxNomeDominio)
        Me.Controls.Add(Me.TextBoxNomeOggetto)
        Me.Controls.Add(Me.CalendarioPersonalizzatoScadenzaApprovazione)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.TextBoxNoteApprovazione)
        Me.Controls.Add(Me.LabelDescrizioneNoteApprovazione)
        Me.Controls.Add(Me.LabelDescrizioneDataScadenzaApprovazione)
        Me.Controls.Add(Me.LabelDescrizioneNomeOggetto)
        Me.Controls.Add(Me.LabelDescrizioneNomeDominio)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAlberoAmministratoriApprovaNuovoAmministratoreLocale"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAlberoAmministratoriApprovaNuovoAmministratoreLocale"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneNomeDominio As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNomeOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataScadenzaApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNoteApprovazione As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteApprovazione As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents CalendarioPersonalizzatoScadenzaApprovazione As ImageControls.CalendarioPersonalizzato
    Friend WithEvents TextBoxNomeOggetto As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNomeDominio As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonOggettoLocale As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonOggettoDiDominio As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxApprovazioneAScadenza As System.Windows.Forms.CheckBox
End Class
