<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProprietàContratto302
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'NOTA: la procedura che segue è richiesta per Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàContratto302))
        Me.TabControlContratto = New System.Windows.Forms.TabControl
        Me.TabPageGenerale = New System.Windows.Forms.TabPage
        Me.CalendarioPersonalizzatoDataScadenzaContratto = New LanleRix.ImageControls.CalendarioPersonalizzato
        Me.RadioButtonContrattoIndeterminato = New System.Windows.Forms.RadioButton
        Me.CheckBoxConsentiChiamateFiglie = New System.Windows.Forms.CheckBox
        Me.RadioButtonContrattoAScadenza = New System.Windows.Forms.RadioButton
        Me.RadioButtonContrattoPerTicket = New System.Windows.Forms.RadioButton
        Me.LabelNumeroTicketUsati2 = New System.Windows.Forms.Label
        Me.CheckBoxConsentiRiattivazioneChiamate = New System.Windows.Forms.CheckBox
        Me.TextBoxNumeroTicketMax = New System.Windows.Forms.TextBox
        Me.LabelNumeroTicketUsati1 = New System.Windows.Forms.Label
        Me.TabPageAvvisi = New System.Windows.Forms.TabPage
        Me.GroupBoxChiusuraChiamata = New System.Windows.Forms.GroupBox
        Me.CheckBoxInviaMailChiusuraChiamataAUtente = New System.Windows.Forms.CheckBox
        Me.ButtonConfiguraMailChiusuraChiamataAUtente = New System.Windows.Forms.Button
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore = New System.Windows.Forms.Button
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore = New System.Windows.Forms.CheckBox
        Me.GroupBoxSospensioneRiattivazioneChiamata = New System.Windows.Forms.GroupBox
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente = New System.Windows.Forms.CheckBox
        Me.ButtonConfiguraMailSospensioneChiamataAUtente = New System.Windows.Forms.Button
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore = New System.Windows.Forms.Button
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente = New System.Windows.Forms.Button
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore = New System.Windows.Forms.CheckBox
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore = New System.Windows.Forms.Button
        Me.GroupBoxAssegnazioneChiamata = New System.Windows.Forms.GroupBox
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente = New System.Windows.Forms.CheckBox
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore = New System.Windows.Forms.Button
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore = New System.Windows.Forms.CheckBox
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente = New System.Windows.Forms.Button
        Me.TextBoxFormatoNumerico = New System.Windows.Forms.TextBox
        Me.LabelFormatoNumerico = New System.Windows.Forms.Label
        Me.LabelFormatoData = New System.Windows.Forms.Label
        Me.TextBoxFormatoData = New System.Windows.Forms.TextBox
        Me.GroupBoxAperturaChiamata = New System.Windows.Forms.GroupBox
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto = New System.Windows.Forms.CheckBox
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto = New System.Windows.Forms.Button
        Me.CheckBoxInviaMailAperturaChiamataAUtente = New System.Windows.Forms.CheckBox
        Me.ButtonConfiguraMailAperturaChiamataAUtente = New System.Windows.Forms.Button
        Me.TabPageNote = New System.Windows.Forms.TabPage
        Me.ButtonEliminaDocumentoDaContratto = New System.Windows.Forms.Button
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAggiungiDocumentoAContratto = New System.Windows.Forms.Button
        Me.TextBoxNoteContratto = New System.Windows.Forms.TextBox
        Me.LabelNoteContratto = New System.Windows.Forms.Label
        Me.ElencoDocumentiContratto = New LanleRix.Forms.ElencoDocumenti
        Me.LabelDescrizioneContratto = New System.Windows.Forms.Label
        Me.TextBoxDescrizioneContratto = New System.Windows.Forms.TextBox
        Me.TabControlContratto.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageAvvisi.SuspendLayout()
        Me.GroupBoxChiusuraChiamata.SuspendLayout()
        Me.GroupBoxSospensioneRiattivazioneChiamata.SuspendLayout()
        Me.GroupBoxAssegnazioneChiamata.SuspendLayout()
        Me.GroupBoxAperturaChiamata.SuspendLayout()
        Me.TabPageNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlContratto
        '
        Me.TabControlContratto.Controls.Add(Me.TabPageGenerale)
        Me.TabControlContratto.Controls.Add(Me.TabPageAvvisi)
        Me.TabControlContratto.Controls.Add(Me.TabPageNote)
        Me.TabControlContratto.Location = New System.Drawing.Point(8, 32)
        Me.TabControlContratto.Name = "TabControlContratto"
        Me.TabControlContratto.SelectedIndex = 0
        Me.TabControlContratto.Size = New System.Drawing.Size(592, 320)
        Me.TabControlContratto.TabIndex = 86
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.Controls.Add(Me.CalendarioPersonalizzatoDataScadenzaContratto)
        Me.TabPageGenerale.Controls.Add(Me.RadioButtonContrattoIndeterminato)
        Me.TabPageGenerale.Controls.Add(Me.CheckBoxConsentiChiamateFiglie)
        Me.TabPageGenerale.Controls.Add(Me.RadioButtonContrattoAScadenza)
        Me.TabPageGenerale.Controls.Add(Me.RadioButtonContrattoPerTicket)
        Me.TabPageGenerale.Controls.Add(Me.LabelNumeroTicketUsati2)
        Me.TabPageGenerale.Controls.Add(Me.CheckBoxConsentiRiattivazioneChiamate)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxNumeroTicketMax)
        Me.TabPageGenerale.Controls.Add(Me.LabelNumeroTicketUsati1)
        Me.TabPageGenerale.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGenerale.Size = New System.Drawing.Size(584, 294)
        Me.TabPageGenerale.TabIndex = 0
        Me.TabPageGenerale.Text = "TabPageGenerale"
        Me.TabPageGenerale.UseVisualStyleBackColor = True
        '
        'CalendarioPersonalizzatoDataScadenzaContratto
        '
        Me.CalendarioPersonalizzatoDataScadenzaContratto.CustomFormat = ""
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Location = New System.Drawing.Point(160, 40)
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Name = "CalendarioPersonalizzatoDataScadenzaContratto"
        Me.CalendarioPersonalizzatoDataScadenzaContratto.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Size = New System.Drawing.Size(120, 24)
        Me.CalendarioPersonalizzatoDataScadenzaContratto.TabIndex = 87
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'RadioButtonContrattoIndeterminato
        '
        Me.RadioButtonContrattoIndeterminato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonContrattoIndeterminato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.RadioButtonContrattoIndeterminato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonContrattoIndeterminato.Location = New System.Drawing.Point(16, 16)
        Me.RadioButtonContrattoIndeterminato.Name = "RadioButtonContrattoIndeterminato"
        Me.RadioButtonContrattoIndeterminato.Size = New System.Drawing.Size(136, 16)
        Me.RadioButtonContrattoIndeterminato.TabIndex = 39
        Me.RadioButtonContrattoIndeterminato.Text = "RadioButtonContrattoIndeterminato"
        Me.RadioButtonContrattoIndeterminato.UseVisualStyleBackColor = False
        '
        'CheckBoxConsentiChiamateFiglie
        '
        Me.CheckBoxConsentiChiamateFiglie.AutoSize = True
        Me.CheckBoxConsentiChiamateFiglie.Enabled = False
        Me.CheckBoxConsentiChiamateFiglie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxConsentiChiamateFiglie.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxConsentiChiamateFiglie.Location = New System.Drawing.Point(32, 126)
        Me.CheckBoxConsentiChiamateFiglie.Name = "CheckBoxConsentiChiamateFiglie"
        Me.CheckBoxConsentiChiamateFiglie.Size = New System.Drawing.Size(184, 17)
        Me.CheckBoxConsentiChiamateFiglie.TabIndex = 76
        Me.CheckBoxConsentiChiamateFiglie.Text = "CheckBoxConsentiChiamateFiglie"
        Me.CheckBoxConsentiChiamateFiglie.UseVisualStyleBackColor = True
        '
        'RadioButtonContrattoAScadenza
        '
        Me.RadioButtonContrattoAScadenza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonContrattoAScadenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.RadioButtonContrattoAScadenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonContrattoAScadenza.Location = New System.Drawing.Point(16, 40)
        Me.RadioButtonContrattoAScadenza.Name = "RadioButtonContrattoAScadenza"
        Me.RadioButtonContrattoAScadenza.Size = New System.Drawing.Size(136, 16)
        Me.RadioButtonContrattoAScadenza.TabIndex = 40
        Me.RadioButtonContrattoAScadenza.Text = "RadioButtonContrattoAScadenza"
        Me.RadioButtonContrattoAScadenza.UseVisualStyleBackColor = False
        '
        'RadioButtonContrattoPerTicket
        '
        Me.RadioButtonContrattoPerTicket.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonContrattoPerTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.RadioButtonContrattoPerTicket.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonContrattoPerTicket.Location = New System.Drawing.Point(16, 64)
        Me.RadioButtonContrattoPerTicket.Name = "RadioButtonContrattoPerTicket"
        Me.RadioButtonContrattoPerTicket.Size = New System.Drawing.Size(136, 16)
        Me.RadioButtonContrattoPerTicket.TabIndex = 41
        Me.RadioButtonContrattoPerTicket.Text = "RadioButtonContrattoPerTicket"
        Me.RadioButtonContrattoPerTicket.UseVisualStyleBackColor = False
        '
        'LabelNumeroTicketUsati2
        '
        Me.LabelNumeroTicketUsati2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNumeroTicketUsati2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelNumeroTicketUsati2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNumeroTicketUsati2.Location = New System.Drawing.Point(352, 64)
        Me.LabelNumeroTicketUsati2.Name = "LabelNumeroTicketUsati2"
        Me.LabelNumeroTicketUsati2.Size = New System.Drawing.Size(88, 16)
        Me.LabelNumeroTicketUsati2.TabIndex = 38
        Me.LabelNumeroTicketUsati2.Text = "LabelNumeroTicketUsati2"
        Me.LabelNumeroTicketUsati2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxConsentiRiattivazioneChiamate
        '
        Me.CheckBoxConsentiRiattivazioneChiamate.AutoSize = True
        Me.CheckBoxConsentiRiattivazioneChiamate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxConsentiRiattivazioneChiamate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxConsentiRiattivazioneChiamate.Location = New System.Drawing.Point(16, 102)
        Me.CheckBoxConsentiRiattivazioneChiamate.Name = "CheckBoxConsentiRiattivazioneChiamate"
        Me.CheckBoxConsentiRiattivazioneChiamate.Size = New System.Drawing.Size(221, 17)
        Me.CheckBoxConsentiRiattivazioneChiamate.TabIndex = 43
        Me.CheckBoxConsentiRiattivazioneChiamate.Text = "CheckBoxConsentiRiattivazioneChiamate"
        Me.CheckBoxConsentiRiattivazioneChiamate.UseVisualStyleBackColor = True
        '
        'TextBoxNumeroTicketMax
        '
        Me.TextBoxNumeroTicketMax.Location = New System.Drawing.Point(160, 64)
        Me.TextBoxNumeroTicketMax.MaxLength = 5
        Me.TextBoxNumeroTicketMax.Name = "TextBoxNumeroTicketMax"
        Me.TextBoxNumeroTicketMax.Size = New System.Drawing.Size(88, 20)
        Me.TextBoxNumeroTicketMax.TabIndex = 35
        Me.TextBoxNumeroTicketMax.Text = "TextBoxNumeroTicketMax"
        '
        'LabelNumeroTicketUsati1
        '
        Me.LabelNumeroTicketUsati1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNumeroTicketUsati1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNumeroTicketUsati1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNumeroTicketUsati1.Location = New System.Drawing.Point(260, 64)
        Me.LabelNumeroTicketUsati1.Name = "LabelNumeroTicketUsati1"
        Me.LabelNumeroTicketUsati1.Size = New System.Drawing.Size(88, 16)
        Me.LabelNumeroTicketUsati1.TabIndex = 34
        Me.LabelNumeroTicketUsati1.Text = "LabelNumeroTicketUsati1"
        Me.LabelNumeroTicketUsati1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPageAvvisi
        '
        Me.TabPageAvvisi.Controls.Add(Me.GroupBoxChiusuraChiamata)
        Me.TabPageAvvisi.Controls.Add(Me.GroupBoxSospensioneRiattivazioneChiamata)
        Me.TabPageAvvisi.Controls.Add(Me.GroupBoxAssegnazioneChiamata)
        Me.TabPageAvvisi.Controls.Add(Me.TextBoxFormatoNumerico)
        Me.TabPageAvvisi.Controls.Add(Me.LabelFormatoNumerico)
        Me.TabPageAvvisi.Controls.Add(Me.LabelFormatoData)
        Me.TabPageAvvisi.Controls.Add(Me.TextBoxFormatoData)
        Me.TabPageAvvisi.Controls.Add(Me.GroupBoxAperturaChiamata)
        Me.TabPageAvvisi.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAvvisi.Name = "TabPageAvvisi"
        Me.TabPageAvvisi.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAvvisi.Size = New System.Drawing.Size(584, 294)
        Me.TabPageAvvisi.TabIndex = 1
        Me.TabPageAvvisi.Text = "TabPageAvvisi"
        Me.TabPageAvvisi.UseVisualStyleBackColor = True
        '
        'GroupBoxChiusuraChiamata
        '
        Me.GroupBoxChiusuraChiamata.Controls.Add(Me.CheckBoxInviaMailChiusuraChiamataAUtente)
        Me.GroupBoxChiusuraChiamata.Controls.Add(Me.ButtonConfiguraMailChiusuraChiamataAUtente)
        Me.GroupBoxChiusuraChiamata.Controls.Add(Me.ButtonConfiguraMailChiusuraChiamataAOperatore)
        Me.GroupBoxChiusuraChiamata.Controls.Add(Me.CheckBoxInviaMailChiusuraChiamataAOperatore)
        Me.GroupBoxChiusuraChiamata.Location = New System.Drawing.Point(296, 112)
        Me.GroupBoxChiusuraChiamata.Name = "GroupBoxChiusuraChiamata"
        Me.GroupBoxChiusuraChiamata.Size = New System.Drawing.Size(280, 88)
        Me.GroupBoxChiusuraChiamata.TabIndex = 83
        Me.GroupBoxChiusuraChiamata.TabStop = False
        Me.GroupBoxChiusuraChiamata.Text = "Chiusura chiamata"
        '
        'CheckBoxInviaMailChiusuraChiamataAUtente
        '
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.AutoSize = True
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Name = "CheckBoxInviaMailChiusuraChiamataAUtente"
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Size = New System.Drawing.Size(91, 17)
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.TabIndex = 65
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Text = "Avvisa utente"
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.UseVisualStyleBackColor = True
        '
        'ButtonConfiguraMailChiusuraChiamataAUtente
        '
        Me.ButtonConfiguraMailChiusuraChiamataAUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonConfiguraMailChiusuraChiamataAUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfiguraMailChiusuraChiamataAUtente.Location = New System.Drawing.Point(128, 24)
        Me.ButtonConfiguraMailChiusuraChiamataAUtente.Name = "ButtonConfiguraMailChiusuraChiamataAUtente"
        Me.ButtonConfiguraMailChiusuraChiamataAUtente.Size = New System.Drawing.Size(144, 24)
        Me.ButtonConfiguraMailChiusuraChiamataAUtente.TabIndex = 69
        Me.ButtonConfiguraMailChiusuraChiamataAUtente.Text = "Testo"
        '
        'ButtonConfiguraMailChiusuraChiamataAOperatore
        '
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Location = New System.Drawing.Point(128, 56)
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Name = "ButtonConfiguraMailChiusuraChiamataAOperatore"
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Size = New System.Drawing.Size(144, 24)
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.TabIndex = 75
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Text = "Testo"
        '
        'CheckBoxInviaMailChiusuraChiamataAOperatore
        '
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.AutoSize = True
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Location = New System.Drawing.Point(8, 56)
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Name = "CheckBoxInviaMailChiusuraChiamataAOperatore"
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Size = New System.Drawing.Size(106, 17)
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.TabIndex = 76
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Text = "Avvisa operatore"
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.UseVisualStyleBackColor = True
        '
        'GroupBoxSospensioneRiattivazioneChiamata
        '
        Me.GroupBoxSospensioneRiattivazioneChiamata.Controls.Add(Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente)
        Me.GroupBoxSospensioneRiattivazioneChiamata.Controls.Add(Me.ButtonConfiguraMailSospensioneChiamataAUtente)
        Me.GroupBoxSospensioneRiattivazioneChiamata.Controls.Add(Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore)
        Me.GroupBoxSospensioneRiattivazioneChiamata.Controls.Add(Me.ButtonConfiguraMailRiattivazioneChiamataAUtente)
        Me.GroupBoxSospensioneRiattivazioneChiamata.Controls.Add(Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore)
        Me.GroupBoxSospensioneRiattivazioneChiamata.Controls.Add(Me.ButtonConfiguraMailSospensioneChiamataAOperatore)
        Me.GroupBoxSospensioneRiattivazioneChiamata.Location = New System.Drawing.Point(8, 120)
        Me.GroupBoxSospensioneRiattivazioneChiamata.Name = "GroupBoxSospensioneRiattivazioneChiamata"
        Me.GroupBoxSospensioneRiattivazioneChiamata.Size = New System.Drawing.Size(280, 136)
        Me.GroupBoxSospensioneRiattivazioneChiamata.TabIndex = 82
        Me.GroupBoxSospensioneRiattivazioneChiamata.TabStop = False
        Me.GroupBoxSospensioneRiattivazioneChiamata.Text = "Sospensione/Riattivazione chiamata"
        '
        'CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente
        '
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.AutoSize = True
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Name = "CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente"
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Size = New System.Drawing.Size(91, 17)
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.TabIndex = 64
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Text = "Avvisa utente"
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.UseVisualStyleBackColor = True
        '
        'ButtonConfiguraMailSospensioneChiamataAUtente
        '
        Me.ButtonConfiguraMailSospensioneChiamataAUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonConfiguraMailSospensioneChiamataAUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfiguraMailSospensioneChiamataAUtente.Location = New System.Drawing.Point(128, 24)
        Me.ButtonConfiguraMailSospensioneChiamataAUtente.Name = "ButtonConfiguraMailSospensioneChiamataAUtente"
        Me.ButtonConfiguraMailSospensioneChiamataAUtente.Size = New System.Drawing.Size(144, 24)
        Me.ButtonConfiguraMailSospensioneChiamataAUtente.TabIndex = 68
        Me.ButtonConfiguraMailSospensioneChiamataAUtente.Text = "Testo della sospensione"
        '
        'ButtonConfiguraMailRiattivazioneChiamataAOperatore
        '
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Location = New System.Drawing.Point(128, 104)
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Name = "ButtonConfiguraMailRiattivazioneChiamataAOperatore"
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Size = New System.Drawing.Size(144, 24)
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.TabIndex = 79
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Text = "Testo della riattivazione"
        '
        'ButtonConfiguraMailRiattivazioneChiamataAUtente
        '
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Location = New System.Drawing.Point(128, 48)
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Name = "ButtonConfiguraMailRiattivazioneChiamataAUtente"
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Size = New System.Drawing.Size(144, 24)
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.TabIndex = 74
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Text = "Testo della riattivazione"
        '
        'CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore
        '
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.AutoSize = True
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Location = New System.Drawing.Point(8, 80)
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Name = "CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore"
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Size = New System.Drawing.Size(106, 17)
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.TabIndex = 77
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Text = "Avvisa operatore"
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.UseVisualStyleBackColor = True
        '
        'ButtonConfiguraMailSospensioneChiamataAOperatore
        '
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Location = New System.Drawing.Point(128, 80)
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Name = "ButtonConfiguraMailSospensioneChiamataAOperatore"
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Size = New System.Drawing.Size(144, 24)
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.TabIndex = 78
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Text = "Testo della sospensione"
        '
        'GroupBoxAssegnazioneChiamata
        '
        Me.GroupBoxAssegnazioneChiamata.Controls.Add(Me.CheckBoxInviaMailAssegnazioneChiamataAUtente)
        Me.GroupBoxAssegnazioneChiamata.Controls.Add(Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore)
        Me.GroupBoxAssegnazioneChiamata.Controls.Add(Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore)
        Me.GroupBoxAssegnazioneChiamata.Controls.Add(Me.ButtonConfiguraMailAssegnazioneChiamataAUtente)
        Me.GroupBoxAssegnazioneChiamata.Location = New System.Drawing.Point(296, 16)
        Me.GroupBoxAssegnazioneChiamata.Name = "GroupBoxAssegnazioneChiamata"
        Me.GroupBoxAssegnazioneChiamata.Size = New System.Drawing.Size(280, 88)
        Me.GroupBoxAssegnazioneChiamata.TabIndex = 81
        Me.GroupBoxAssegnazioneChiamata.TabStop = False
        Me.GroupBoxAssegnazioneChiamata.Text = "Assegnazione chiamata"
        '
        'CheckBoxInviaMailAssegnazioneChiamataAUtente
        '
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.AutoSize = True
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Name = "CheckBoxInviaMailAssegnazioneChiamataAUtente"
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Size = New System.Drawing.Size(91, 17)
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.TabIndex = 62
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Text = "Avvisa utente"
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.UseVisualStyleBackColor = True
        '
        'ButtonConfiguraMailAssegnazioneChiamataAOperatore
        '
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Location = New System.Drawing.Point(128, 56)
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Name = "ButtonConfiguraMailAssegnazioneChiamataAOperatore"
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Size = New System.Drawing.Size(144, 24)
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.TabIndex = 67
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Text = "Testo"
        '
        'CheckBoxInviaMailAssegnazioneChiamataAOperatore
        '
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.AutoSize = True
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Location = New System.Drawing.Point(8, 56)
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Name = "CheckBoxInviaMailAssegnazioneChiamataAOperatore"
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Size = New System.Drawing.Size(106, 17)
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.TabIndex = 63
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Text = "Avvisa operatore"
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.UseVisualStyleBackColor = True
        '
        'ButtonConfiguraMailAssegnazioneChiamataAUtente
        '
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Location = New System.Drawing.Point(128, 24)
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Name = "ButtonConfiguraMailAssegnazioneChiamataAUtente"
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Size = New System.Drawing.Size(144, 24)
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.TabIndex = 66
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Text = "Testo"
        '
        'TextBoxFormatoNumerico
        '
        Me.TextBoxFormatoNumerico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.TextBoxFormatoNumerico.Location = New System.Drawing.Point(120, 264)
        Me.TextBoxFormatoNumerico.MaxLength = 20
        Me.TextBoxFormatoNumerico.Name = "TextBoxFormatoNumerico"
        Me.TextBoxFormatoNumerico.Size = New System.Drawing.Size(104, 20)
        Me.TextBoxFormatoNumerico.TabIndex = 70
        Me.TextBoxFormatoNumerico.Text = "TextBoxFormatoNumerico"
        '
        'LabelFormatoNumerico
        '
        Me.LabelFormatoNumerico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFormatoNumerico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFormatoNumerico.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFormatoNumerico.Location = New System.Drawing.Point(8, 264)
        Me.LabelFormatoNumerico.Name = "LabelFormatoNumerico"
        Me.LabelFormatoNumerico.Size = New System.Drawing.Size(104, 16)
        Me.LabelFormatoNumerico.TabIndex = 71
        Me.LabelFormatoNumerico.Text = "Formato numerico"
        Me.LabelFormatoNumerico.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelFormatoData
        '
        Me.LabelFormatoData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFormatoData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFormatoData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFormatoData.Location = New System.Drawing.Point(232, 264)
        Me.LabelFormatoData.Name = "LabelFormatoData"
        Me.LabelFormatoData.Size = New System.Drawing.Size(104, 16)
        Me.LabelFormatoData.TabIndex = 73
        Me.LabelFormatoData.Text = "Formato data"
        Me.LabelFormatoData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxFormatoData
        '
        Me.TextBoxFormatoData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.TextBoxFormatoData.Location = New System.Drawing.Point(344, 264)
        Me.TextBoxFormatoData.MaxLength = 30
        Me.TextBoxFormatoData.Name = "TextBoxFormatoData"
        Me.TextBoxFormatoData.Size = New System.Drawing.Size(184, 20)
        Me.TextBoxFormatoData.TabIndex = 72
        Me.TextBoxFormatoData.Text = "TextBoxFormatoData"
        '
        'GroupBoxAperturaChiamata
        '
        Me.GroupBoxAperturaChiamata.Controls.Add(Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto)
        Me.GroupBoxAperturaChiamata.Controls.Add(Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto)
        Me.GroupBoxAperturaChiamata.Controls.Add(Me.CheckBoxInviaMailAperturaChiamataAUtente)
        Me.GroupBoxAperturaChiamata.Controls.Add(Me.ButtonConfiguraMailAperturaChiamataAUtente)
        Me.GroupBoxAperturaChiamata.Location = New System.Drawing.Point(8, 16)
        Me.GroupBoxAperturaChiamata.Name = "GroupBoxAperturaChiamata"
        Me.GroupBoxAperturaChiamata.Size = New System.Drawing.Size(280, 96)
        Me.GroupBoxAperturaChiamata.TabIndex = 80
        Me.GroupBoxAperturaChiamata.TabStop = False
        Me.GroupBoxAperturaChiamata.Text = "Apertura chiamata"
        '
        'CheckBoxInviaMailAperturaChiamataAGruppoSupporto
        '
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Location = New System.Drawing.Point(8, 48)
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Name = "CheckBoxInviaMailAperturaChiamataAGruppoSupporto"
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Size = New System.Drawing.Size(112, 40)
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.TabIndex = 63
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Text = "Avvisa gruppo di supporto"
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.UseVisualStyleBackColor = True
        '
        'ButtonConfiguraMailAperturaChiamataAGruppoSupporto
        '
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Location = New System.Drawing.Point(128, 56)
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Name = "ButtonConfiguraMailAperturaChiamataAGruppoSupporto"
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Size = New System.Drawing.Size(144, 24)
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.TabIndex = 62
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Text = "Testo"
        '
        'CheckBoxInviaMailAperturaChiamataAUtente
        '
        Me.CheckBoxInviaMailAperturaChiamataAUtente.AutoSize = True
        Me.CheckBoxInviaMailAperturaChiamataAUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxInviaMailAperturaChiamataAUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaMailAperturaChiamataAUtente.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxInviaMailAperturaChiamataAUtente.Name = "CheckBoxInviaMailAperturaChiamataAUtente"
        Me.CheckBoxInviaMailAperturaChiamataAUtente.Size = New System.Drawing.Size(91, 17)
        Me.CheckBoxInviaMailAperturaChiamataAUtente.TabIndex = 61
        Me.CheckBoxInviaMailAperturaChiamataAUtente.Text = "Avvisa utente"
        Me.CheckBoxInviaMailAperturaChiamataAUtente.UseVisualStyleBackColor = True
        '
        'ButtonConfiguraMailAperturaChiamataAUtente
        '
        Me.ButtonConfiguraMailAperturaChiamataAUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonConfiguraMailAperturaChiamataAUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfiguraMailAperturaChiamataAUtente.Location = New System.Drawing.Point(128, 24)
        Me.ButtonConfiguraMailAperturaChiamataAUtente.Name = "ButtonConfiguraMailAperturaChiamataAUtente"
        Me.ButtonConfiguraMailAperturaChiamataAUtente.Size = New System.Drawing.Size(144, 24)
        Me.ButtonConfiguraMailAperturaChiamataAUtente.TabIndex = 60
        Me.ButtonConfiguraMailAperturaChiamataAUtente.Text = "Testo"
        '
        'TabPageNote
        '
        Me.TabPageNote.Controls.Add(Me.ButtonEliminaDocumentoDaContratto)
        Me.TabPageNote.Controls.Add(Me.ButtonAggiungiDocumentoAContratto)
        Me.TabPageNote.Controls.Add(Me.TextBoxNoteContratto)
        Me.TabPageNote.Controls.Add(Me.LabelNoteContratto)
        Me.TabPageNote.Controls.Add(Me.ElencoDocumentiContratto)
        Me.TabPageNote.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNote.Name = "TabPageNote"
        Me.TabPageNote.Size = New System.Drawing.Size(584, 294)
        Me.TabPageNote.TabIndex = 2
        Me.TabPageNote.Text = "TabPageNote"
        Me.TabPageNote.UseVisualStyleBackColor = True
        '
        'ButtonEliminaDocumentoDaContratto
        '
        Me.ButtonEliminaDocumentoDaContratto.ImageKey = "Elimina"
        Me.ButtonEliminaDocumentoDaContratto.ImageList = Me.ImageListBottoni
        Me.ButtonEliminaDocumentoDaContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonEliminaDocumentoDaContratto.Location = New System.Drawing.Point(544, 176)
        Me.ButtonEliminaDocumentoDaContratto.Name = "ButtonEliminaDocumentoDaContratto"
        Me.ButtonEliminaDocumentoDaContratto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonEliminaDocumentoDaContratto.TabIndex = 78
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(1, "Aggiungi")
        Me.ImageListBottoni.Images.SetKeyName(2, "Allega.png")
        '
        'ButtonAggiungiDocumentoAContratto
        '
        Me.ButtonAggiungiDocumentoAContratto.ImageKey = "Allega.png"
        Me.ButtonAggiungiDocumentoAContratto.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiDocumentoAContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiDocumentoAContratto.Location = New System.Drawing.Point(544, 136)
        Me.ButtonAggiungiDocumentoAContratto.Name = "ButtonAggiungiDocumentoAContratto"
        Me.ButtonAggiungiDocumentoAContratto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiDocumentoAContratto.TabIndex = 77
        '
        'TextBoxNoteContratto
        '
        Me.TextBoxNoteContratto.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxNoteContratto.Multiline = True
        Me.TextBoxNoteContratto.Name = "TextBoxNoteContratto"
        Me.TextBoxNoteContratto.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteContratto.Size = New System.Drawing.Size(568, 104)
        Me.TextBoxNoteContratto.TabIndex = 58
        Me.TextBoxNoteContratto.Text = "TextBoxNoteContratto"
        '
        'LabelNoteContratto
        '
        Me.LabelNoteContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNoteContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNoteContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNoteContratto.Location = New System.Drawing.Point(8, 8)
        Me.LabelNoteContratto.Name = "LabelNoteContratto"
        Me.LabelNoteContratto.Size = New System.Drawing.Size(568, 16)
        Me.LabelNoteContratto.TabIndex = 75
        Me.LabelNoteContratto.Text = "Note"
        Me.LabelNoteContratto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ElencoDocumentiContratto
        '
        Me.ElencoDocumentiContratto.Location = New System.Drawing.Point(8, 136)
        Me.ElencoDocumentiContratto.Name = "ElencoDocumentiContratto"
        Me.ElencoDocumentiContratto.Size = New System.Drawing.Size(528, 152)
        Me.ElencoDocumentiContratto.TabIndex = 76
        '
        'LabelDescrizioneContratto
        '
        Me.LabelDescrizioneContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneContratto.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneContratto.Name = "LabelDescrizioneContratto"
        Me.LabelDescrizioneContratto.Size = New System.Drawing.Size(164, 16)
        Me.LabelDescrizioneContratto.TabIndex = 84
        Me.LabelDescrizioneContratto.Text = "LabelDescrizioneContratto"
        Me.LabelDescrizioneContratto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxDescrizioneContratto
        '
        Me.TextBoxDescrizioneContratto.Location = New System.Drawing.Point(176, 8)
        Me.TextBoxDescrizioneContratto.MaxLength = 100
        Me.TextBoxDescrizioneContratto.Name = "TextBoxDescrizioneContratto"
        Me.TextBoxDescrizioneContratto.Size = New System.Drawing.Size(424, 20)
        Me.TextBoxDescrizioneContratto.TabIndex = 85
        Me.TextBoxDescrizioneContratto.Text = "TextBoxDescrizioneContratto"
        '
        'ProprietàContratto302
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlContratto)
        Me.Controls.Add(Me.LabelDescrizioneContratto)
        Me.Controls.Add(Me.TextBoxDescrizioneContratto)
        Me.Name = "ProprietàContratto302"
        Me.Size = New System.Drawing.Size(607, 360)
        Me.TabControlContratto.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageGenerale.PerformLayout()
        Me.TabPageAvvisi.ResumeLayout(False)
        Me.TabPageAvvisi.PerformLayout()
        Me.GroupBoxChiusuraChiamata.ResumeLayout(False)
        Me.GroupBoxChiusuraChiamata.PerformLayout()
        Me.GroupBoxSospensioneRiattivazioneChiamata.ResumeLayout(False)
        Me.GroupBoxSospensioneRiattivazioneChiamata.PerformLayout()
        Me.GroupBoxAssegnazioneChiamata.ResumeLayout(False)
        Me.GroupBoxAssegnazioneChiamata.PerformLayout()
        Me.GroupBoxAperturaChiamata.ResumeLayout(False)
        Me.GroupBoxAperturaChiamata.PerformLayout()
        Me.TabPageNote.ResumeLayout(False)
        Me.TabPageNote.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControlContratto As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Friend WithEvents CalendarioPersonalizzatoDataScadenzaContratto As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents RadioButtonContrattoIndeterminato As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxConsentiChiamateFiglie As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonContrattoAScadenza As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonContrattoPerTicket As System.Windows.Forms.RadioButton
    Friend WithEvents LabelNumeroTicketUsati2 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxConsentiRiattivazioneChiamate As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxNumeroTicketMax As System.Windows.Forms.TextBox
    Friend WithEvents LabelNumeroTicketUsati1 As System.Windows.Forms.Label
    Friend WithEvents TabPageAvvisi As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxChiusuraChiamata As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxInviaMailChiusuraChiamataAUtente As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonConfiguraMailChiusuraChiamataAUtente As System.Windows.Forms.Button
    Friend WithEvents ButtonConfiguraMailChiusuraChiamataAOperatore As System.Windows.Forms.Button
    Friend WithEvents CheckBoxInviaMailChiusuraChiamataAOperatore As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxSospensioneRiattivazioneChiamata As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonConfiguraMailSospensioneChiamataAUtente As System.Windows.Forms.Button
    Friend WithEvents ButtonConfiguraMailRiattivazioneChiamataAOperatore As System.Windows.Forms.Button
    Friend WithEvents ButtonConfiguraMailRiattivazioneChiamataAUtente As System.Windows.Forms.Button
    Friend WithEvents CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonConfiguraMailSospensioneChiamataAOperatore As System.Windows.Forms.Button
    Friend WithEvents GroupBoxAssegnazioneChiamata As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxInviaMailAssegnazioneChiamataAUtente As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonConfiguraMailAssegnazioneChiamataAOperatore As System.Windows.Forms.Button
    Friend WithEvents CheckBoxInviaMailAssegnazioneChiamataAOperatore As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonConfiguraMailAssegnazioneChiamataAUtente As System.Windows.Forms.Button
    Friend WithEvents TextBoxFormatoNumerico As System.Windows.Forms.TextBox
    Friend WithEvents LabelFormatoNumerico As System.Windows.Forms.Label
    Friend WithEvents LabelFormatoData As System.Windows.Forms.Label
    Friend WithEvents TextBoxFormatoData As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxAperturaChiamata As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxInviaMailAperturaChiamataAGruppoSupporto As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonConfiguraMailAperturaChiamataAGruppoSupporto As System.Windows.Forms.Button
    Friend WithEvents CheckBoxInviaMailAperturaChiamataAUtente As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonConfiguraMailAperturaChiamataAUtente As System.Windows.Forms.Button
    Friend WithEvents TabPageNote As System.Windows.Forms.TabPage
    Friend WithEvents ButtonEliminaDocumentoDaContratto As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiDocumentoAContratto As System.Windows.Forms.Button
    Friend WithEvents TextBoxNoteContratto As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteContratto As System.Windows.Forms.Label
    Friend WithEvents ElencoDocumentiContratto As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents LabelDescrizioneContratto As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneContratto As System.Windows.Forms.TextBox
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList

End Class
