<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSceltaSitoDiInstallazione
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
        Me.ComboBoxListaSiti = New System.Windows.Forms.ComboBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelListaSitiDisponibili = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ComboBoxListaPoolDiApplicazioni = New System.Windows.Forms.ComboBox()
        Me.LabelListaPoolDisponibili = New System.Windows.Forms.Label()
        Me.ButtonCreaPoolCompatibile = New System.Windows.Forms.Button()
        Me.RadioButtonAnonymousAuthentication = New System.Windows.Forms.RadioButton()
        Me.RadioButtonWindowsAuthentication = New System.Windows.Forms.RadioButton()
        Me.TextBoxCustomPath = New System.Windows.Forms.TextBox()
        Me.CheckBoxCustomPath = New System.Windows.Forms.CheckBox()
        Me.GroupBoxConfigurazioneWebConnector = New System.Windows.Forms.GroupBox()
        Me.LabelSpiegazioneCheckbox = New System.Windows.Forms.Label()
        Me.CheckBoxAbilitaSchedaNavigazioneStruttura = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAbilitaSchedaServiziEnterprise = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAbilitaSchedaTicket = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAbilitaSchedaRubrica = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAbilitaSchedaUtente = New System.Windows.Forms.CheckBox()
        Me.GroupBoxConfigurazionePortalConnector = New System.Windows.Forms.GroupBox()
        Me.CheckBoxAttivaCambioPassword = New System.Windows.Forms.CheckBox()
        Me.LabelDescrizioneDominioPredefinito = New System.Windows.Forms.Label()
        Me.TextBoxDominioPredefinito = New System.Windows.Forms.TextBox()
        Me.GroupBoxConfigurazioneComune = New System.Windows.Forms.GroupBox()
        Me.GroupBoxConfigurazioneWebConnector.SuspendLayout()
        Me.GroupBoxConfigurazionePortalConnector.SuspendLayout()
        Me.GroupBoxConfigurazioneComune.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboBoxListaSiti
        '
        Me.ComboBoxListaSiti.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxListaSiti.FormattingEnabled = True
        Me.ComboBoxListaSiti.Location = New System.Drawing.Point(8, 24)
        Me.ComboBoxListaSiti.Name = "ComboBoxListaSiti"
        Me.ComboBoxListaSiti.Size = New System.Drawing.Size(360, 21)
        Me.ComboBoxListaSiti.TabIndex = 3
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(224, 520)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(72, 23)
        Me.ButtonOK.TabIndex = 4
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelListaSitiDisponibili
        '
        Me.LabelListaSitiDisponibili.AutoSize = True
        Me.LabelListaSitiDisponibili.Location = New System.Drawing.Point(8, 8)
        Me.LabelListaSitiDisponibili.Name = "LabelListaSitiDisponibili"
        Me.LabelListaSitiDisponibili.Size = New System.Drawing.Size(69, 13)
        Me.LabelListaSitiDisponibili.TabIndex = 5
        Me.LabelListaSitiDisponibili.Text = "Siti disponibili"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(304, 520)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(72, 23)
        Me.ButtonAnnulla.TabIndex = 6
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ComboBoxListaPoolDiApplicazioni
        '
        Me.ComboBoxListaPoolDiApplicazioni.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxListaPoolDiApplicazioni.FormattingEnabled = True
        Me.ComboBoxListaPoolDiApplicazioni.Location = New System.Drawing.Point(8, 72)
        Me.ComboBoxListaPoolDiApplicazioni.Name = "ComboBoxListaPoolDiApplicazioni"
        Me.ComboBoxListaPoolDiApplicazioni.Size = New System.Drawing.Size(264, 21)
        Me.ComboBoxListaPoolDiApplicazioni.TabIndex = 7
        '
        'LabelListaPoolDisponibili
        '
        Me.LabelListaPoolDisponibili.AutoSize = True
        Me.LabelListaPoolDisponibili.Location = New System.Drawing.Point(8, 56)
        Me.LabelListaPoolDisponibili.Name = "LabelListaPoolDisponibili"
        Me.LabelListaPoolDisponibili.Size = New System.Drawing.Size(145, 13)
        Me.LabelListaPoolDisponibili.TabIndex = 8
        Me.LabelListaPoolDisponibili.Text = "Pool di applicazioni disponibili"
        '
        'ButtonCreaPoolCompatibile
        '
        Me.ButtonCreaPoolCompatibile.Location = New System.Drawing.Point(280, 72)
        Me.ButtonCreaPoolCompatibile.Name = "ButtonCreaPoolCompatibile"
        Me.ButtonCreaPoolCompatibile.Size = New System.Drawing.Size(88, 23)
        Me.ButtonCreaPoolCompatibile.TabIndex = 9
        Me.ButtonCreaPoolCompatibile.Text = "Crea nuovo"
        Me.ButtonCreaPoolCompatibile.UseVisualStyleBackColor = True
        '
        'RadioButtonAnonymousAuthentication
        '
        Me.RadioButtonAnonymousAuthentication.AutoSize = True
        Me.RadioButtonAnonymousAuthentication.Location = New System.Drawing.Point(16, 136)
        Me.RadioButtonAnonymousAuthentication.Name = "RadioButtonAnonymousAuthentication"
        Me.RadioButtonAnonymousAuthentication.Size = New System.Drawing.Size(151, 17)
        Me.RadioButtonAnonymousAuthentication.TabIndex = 29
        Me.RadioButtonAnonymousAuthentication.Text = "Anonymous Authentication"
        Me.RadioButtonAnonymousAuthentication.UseVisualStyleBackColor = True
        '
        'RadioButtonWindowsAuthentication
        '
        Me.RadioButtonWindowsAuthentication.AutoSize = True
        Me.RadioButtonWindowsAuthentication.Checked = True
        Me.RadioButtonWindowsAuthentication.Location = New System.Drawing.Point(16, 112)
        Me.RadioButtonWindowsAuthentication.Name = "RadioButtonWindowsAuthentication"
        Me.RadioButtonWindowsAuthentication.Size = New System.Drawing.Size(140, 17)
        Me.RadioButtonWindowsAuthentication.TabIndex = 28
        Me.RadioButtonWindowsAuthentication.TabStop = True
        Me.RadioButtonWindowsAuthentication.Text = "Windows Authentication"
        Me.RadioButtonWindowsAuthentication.UseVisualStyleBackColor = True
        '
        'TextBoxCustomPath
        '
        Me.TextBoxCustomPath.Location = New System.Drawing.Point(128, 24)
        Me.TextBoxCustomPath.Name = "TextBoxCustomPath"
        Me.TextBoxCustomPath.Size = New System.Drawing.Size(232, 20)
        Me.TextBoxCustomPath.TabIndex = 25
        Me.TextBoxCustomPath.Text = "TextBoxCustomPath"
        '
        'CheckBoxCustomPath
        '
        Me.CheckBoxCustomPath.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxCustomPath.Checked = True
        Me.CheckBoxCustomPath.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxCustomPath.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxCustomPath.Name = "CheckBoxCustomPath"
        Me.CheckBoxCustomPath.Size = New System.Drawing.Size(112, 17)
        Me.CheckBoxCustomPath.TabIndex = 30
        Me.CheckBoxCustomPath.Text = "Custom Path"
        Me.CheckBoxCustomPath.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxCustomPath.UseVisualStyleBackColor = True
        '
        'GroupBoxConfigurazioneWebConnector
        '
        Me.GroupBoxConfigurazioneWebConnector.Controls.Add(Me.LabelSpiegazioneCheckbox)
        Me.GroupBoxConfigurazioneWebConnector.Controls.Add(Me.CheckBoxAbilitaSchedaNavigazioneStruttura)
        Me.GroupBoxConfigurazioneWebConnector.Controls.Add(Me.CheckBoxAbilitaSchedaServiziEnterprise)
        Me.GroupBoxConfigurazioneWebConnector.Controls.Add(Me.CheckBoxAbilitaSchedaTicket)
        Me.GroupBoxConfigurazioneWebConnector.Controls.Add(Me.CheckBoxAbilitaSchedaRubrica)
        Me.GroupBoxConfigurazioneWebConnector.Controls.Add(Me.CheckBoxAbilitaSchedaUtente)
        Me.GroupBoxConfigurazioneWebConnector.Location = New System.Drawing.Point(8, 264)
        Me.GroupBoxConfigurazioneWebConnector.Name = "GroupBoxConfigurazioneWebConnector"
        Me.GroupBoxConfigurazioneWebConnector.Size = New System.Drawing.Size(368, 184)
        Me.GroupBoxConfigurazioneWebConnector.TabIndex = 31
        Me.GroupBoxConfigurazioneWebConnector.TabStop = False
        Me.GroupBoxConfigurazioneWebConnector.Text = "Configurazione specifica per LanleRix Web Connector"
        '
        'LabelSpiegazioneCheckbox
        '
        Me.LabelSpiegazioneCheckbox.AutoSize = True
        Me.LabelSpiegazioneCheckbox.Location = New System.Drawing.Point(8, 160)
        Me.LabelSpiegazioneCheckbox.Name = "LabelSpiegazioneCheckbox"
        Me.LabelSpiegazioneCheckbox.Size = New System.Drawing.Size(316, 13)
        Me.LabelSpiegazioneCheckbox.TabIndex = 36
        Me.LabelSpiegazioneCheckbox.Text = "(*) Questa configurazione è relativa soltanto alla modalità ""mobile"""
        '
        'CheckBoxAbilitaSchedaNavigazioneStruttura
        '
        Me.CheckBoxAbilitaSchedaNavigazioneStruttura.Checked = True
        Me.CheckBoxAbilitaSchedaNavigazioneStruttura.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAbilitaSchedaNavigazioneStruttura.Location = New System.Drawing.Point(8, 128)
        Me.CheckBoxAbilitaSchedaNavigazioneStruttura.Name = "CheckBoxAbilitaSchedaNavigazioneStruttura"
        Me.CheckBoxAbilitaSchedaNavigazioneStruttura.Size = New System.Drawing.Size(344, 17)
        Me.CheckBoxAbilitaSchedaNavigazioneStruttura.TabIndex = 35
        Me.CheckBoxAbilitaSchedaNavigazioneStruttura.Text = "Abilita scheda Navigazione Struttura (*)"
        Me.CheckBoxAbilitaSchedaNavigazioneStruttura.UseVisualStyleBackColor = True
        '
        'CheckBoxAbilitaSchedaServiziEnterprise
        '
        Me.CheckBoxAbilitaSchedaServiziEnterprise.Checked = True
        Me.CheckBoxAbilitaSchedaServiziEnterprise.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAbilitaSchedaServiziEnterprise.Location = New System.Drawing.Point(8, 104)
        Me.CheckBoxAbilitaSchedaServiziEnterprise.Name = "CheckBoxAbilitaSchedaServiziEnterprise"
        Me.CheckBoxAbilitaSchedaServiziEnterprise.Size = New System.Drawing.Size(344, 17)
        Me.CheckBoxAbilitaSchedaServiziEnterprise.TabIndex = 34
        Me.CheckBoxAbilitaSchedaServiziEnterprise.Text = "Abilita scheda Servizi Enterprise (*)"
        Me.CheckBoxAbilitaSchedaServiziEnterprise.UseVisualStyleBackColor = True
        '
        'CheckBoxAbilitaSchedaTicket
        '
        Me.CheckBoxAbilitaSchedaTicket.Checked = True
        Me.CheckBoxAbilitaSchedaTicket.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAbilitaSchedaTicket.Location = New System.Drawing.Point(8, 80)
        Me.CheckBoxAbilitaSchedaTicket.Name = "CheckBoxAbilitaSchedaTicket"
        Me.CheckBoxAbilitaSchedaTicket.Size = New System.Drawing.Size(344, 17)
        Me.CheckBoxAbilitaSchedaTicket.TabIndex = 33
        Me.CheckBoxAbilitaSchedaTicket.Text = "Abilita scheda Ticket (*)"
        Me.CheckBoxAbilitaSchedaTicket.UseVisualStyleBackColor = True
        '
        'CheckBoxAbilitaSchedaRubrica
        '
        Me.CheckBoxAbilitaSchedaRubrica.Checked = True
        Me.CheckBoxAbilitaSchedaRubrica.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAbilitaSchedaRubrica.Location = New System.Drawing.Point(8, 56)
        Me.CheckBoxAbilitaSchedaRubrica.Name = "CheckBoxAbilitaSchedaRubrica"
        Me.CheckBoxAbilitaSchedaRubrica.Size = New System.Drawing.Size(344, 17)
        Me.CheckBoxAbilitaSchedaRubrica.TabIndex = 32
        Me.CheckBoxAbilitaSchedaRubrica.Text = "Abilita scheda Rubrica (*)"
        Me.CheckBoxAbilitaSchedaRubrica.UseVisualStyleBackColor = True
        '
        'CheckBoxAbilitaSchedaUtente
        '
        Me.CheckBoxAbilitaSchedaUtente.Checked = True
        Me.CheckBoxAbilitaSchedaUtente.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAbilitaSchedaUtente.Location = New System.Drawing.Point(8, 32)
        Me.CheckBoxAbilitaSchedaUtente.Name = "CheckBoxAbilitaSchedaUtente"
        Me.CheckBoxAbilitaSchedaUtente.Size = New System.Drawing.Size(344, 17)
        Me.CheckBoxAbilitaSchedaUtente.TabIndex = 31
        Me.CheckBoxAbilitaSchedaUtente.Text = "Abilita scheda Utente (*)"
        Me.CheckBoxAbilitaSchedaUtente.UseVisualStyleBackColor = True
        '
        'GroupBoxConfigurazionePortalConnector
        '
        Me.GroupBoxConfigurazionePortalConnector.Controls.Add(Me.TextBoxCustomPath)
        Me.GroupBoxConfigurazionePortalConnector.Controls.Add(Me.CheckBoxCustomPath)
        Me.GroupBoxConfigurazionePortalConnector.Location = New System.Drawing.Point(8, 456)
        Me.GroupBoxConfigurazionePortalConnector.Name = "GroupBoxConfigurazionePortalConnector"
        Me.GroupBoxConfigurazionePortalConnector.Size = New System.Drawing.Size(368, 56)
        Me.GroupBoxConfigurazionePortalConnector.TabIndex = 32
        Me.GroupBoxConfigurazionePortalConnector.TabStop = False
        Me.GroupBoxConfigurazionePortalConnector.Text = "Configurazione specifica per LanleRix Portal Connector"
        '
        'CheckBoxAttivaCambioPassword
        '
        Me.CheckBoxAttivaCambioPassword.Checked = True
        Me.CheckBoxAttivaCambioPassword.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAttivaCambioPassword.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxAttivaCambioPassword.Name = "CheckBoxAttivaCambioPassword"
        Me.CheckBoxAttivaCambioPassword.Size = New System.Drawing.Size(352, 17)
        Me.CheckBoxAttivaCambioPassword.TabIndex = 33
        Me.CheckBoxAttivaCambioPassword.Text = "Abilita cambio password"
        Me.CheckBoxAttivaCambioPassword.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneDominioPredefinito
        '
        Me.LabelDescrizioneDominioPredefinito.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDominioPredefinito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDominioPredefinito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDominioPredefinito.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneDominioPredefinito.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelDescrizioneDominioPredefinito.Name = "LabelDescrizioneDominioPredefinito"
        Me.LabelDescrizioneDominioPredefinito.Size = New System.Drawing.Size(112, 16)
        Me.LabelDescrizioneDominioPredefinito.TabIndex = 34
        Me.LabelDescrizioneDominioPredefinito.Text = "Dominio predefinito"
        Me.LabelDescrizioneDominioPredefinito.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxDominioPredefinito
        '
        Me.TextBoxDominioPredefinito.Location = New System.Drawing.Point(128, 56)
        Me.TextBoxDominioPredefinito.Name = "TextBoxDominioPredefinito"
        Me.TextBoxDominioPredefinito.Size = New System.Drawing.Size(232, 20)
        Me.TextBoxDominioPredefinito.TabIndex = 35
        Me.TextBoxDominioPredefinito.Text = "TextBoxDominioPredefinito"
        '
        'GroupBoxConfigurazioneComune
        '
        Me.GroupBoxConfigurazioneComune.Controls.Add(Me.CheckBoxAttivaCambioPassword)
        Me.GroupBoxConfigurazioneComune.Controls.Add(Me.TextBoxDominioPredefinito)
        Me.GroupBoxConfigurazioneComune.Controls.Add(Me.LabelDescrizioneDominioPredefinito)
        Me.GroupBoxConfigurazioneComune.Location = New System.Drawing.Point(8, 168)
        Me.GroupBoxConfigurazioneComune.Name = "GroupBoxConfigurazioneComune"
        Me.GroupBoxConfigurazioneComune.Size = New System.Drawing.Size(368, 88)
        Me.GroupBoxConfigurazioneComune.TabIndex = 36
        Me.GroupBoxConfigurazioneComune.TabStop = False
        Me.GroupBoxConfigurazioneComune.Text = "Configurazione comune"
        '
        'FormSceltaSitoDiInstallazione
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(381, 546)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBoxConfigurazioneComune)
        Me.Controls.Add(Me.GroupBoxConfigurazionePortalConnector)
        Me.Controls.Add(Me.GroupBoxConfigurazioneWebConnector)
        Me.Controls.Add(Me.RadioButtonAnonymousAuthentication)
        Me.Controls.Add(Me.RadioButtonWindowsAuthentication)
        Me.Controls.Add(Me.ComboBoxListaPoolDiApplicazioni)
        Me.Controls.Add(Me.LabelListaPoolDisponibili)
        Me.Controls.Add(Me.ButtonCreaPoolCompatibile)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ComboBoxListaSiti)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelListaSitiDisponibili)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSceltaSitoDiInstallazione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormSceltaSitoDiInstallazione"
        Me.GroupBoxConfigurazioneWebConnector.ResumeLayout(False)
        Me.GroupBoxConfigurazioneWebConnector.PerformLayout()
        Me.GroupBoxConfigurazionePortalConnector.ResumeLayout(False)
        Me.GroupBoxConfigurazionePortalConnector.PerformLayout()
        Me.GroupBoxConfigurazioneComune.ResumeLayout(False)
        Me.GroupBoxConfigurazioneComune.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxListaSiti As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelListaSitiDisponibili As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ComboBoxListaPoolDiApplicazioni As System.Windows.Forms.ComboBox
    Friend WithEvents LabelListaPoolDisponibili As System.Windows.Forms.Label
    Friend WithEvents ButtonCreaPoolCompatibile As System.Windows.Forms.Button
    Friend WithEvents RadioButtonAnonymousAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonWindowsAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxCustomPath As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxCustomPath As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxConfigurazioneWebConnector As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSpiegazioneCheckbox As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAbilitaSchedaNavigazioneStruttura As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAbilitaSchedaServiziEnterprise As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAbilitaSchedaTicket As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAbilitaSchedaRubrica As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAbilitaSchedaUtente As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxConfigurazionePortalConnector As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxAttivaCambioPassword As System.Windows.Forms.CheckBox
    Friend WithEvents LabelDescrizioneDominioPredefinito As System.Windows.Forms.Label
    Friend WithEvents TextBoxDominioPredefinito As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxConfigurazioneComune As System.Windows.Forms.GroupBox
End Class
