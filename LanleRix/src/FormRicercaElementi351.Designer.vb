Partial Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRicercaElementi351))
        Me.TextBoxAmbitoRicerca = New System.Windows.Forms.TextBox()
        Me.LabelAmbitoRicerca = New System.Windows.Forms.Label()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.LabelConnessioneCorrente2 = New System.Windows.Forms.Label()
        Me.LabelConnessioneCorrente1 = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.TabControlRicerca = New System.Windows.Forms.TabControl()
        Me.TabPageHardware = New System.Windows.Forms.TabPage()
        Me.ComboBoxTipoRicercaIPAddress = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaMACAddress = New System.Windows.Forms.ComboBox()
        Me.TextBoxMACAddress = New System.Windows.Forms.TextBox()
        Me.TextBoxIPAddress = New System.Windows.Forms.TextBox()
        Me.LabelMACAddress = New System.Windows.Forms.Label()
        Me.LabelIPAddress = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaIMEI2 = New System.Windows.Forms.ComboBox()
        Me.TextBoxIMEI2 = New System.Windows.Forms.TextBox()
        Me.LabelIMEI2 = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaSerialNumber2 = New System.Windows.Forms.ComboBox()
        Me.TextBoxSerialNumber2 = New System.Windows.Forms.TextBox()
        Me.LabelSerialNumber2 = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaMSISDN = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaPUK = New System.Windows.Forms.ComboBox()
        Me.TextBoxPUK = New System.Windows.Forms.TextBox()
        Me.TextBoxMSISDN = New System.Windows.Forms.TextBox()
        Me.LabelPUK = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaIMEI = New System.Windows.Forms.ComboBox()
        Me.LabelMSISDN = New System.Windows.Forms.Label()
        Me.TextBoxIMEI = New System.Windows.Forms.TextBox()
        Me.LabelIMEI = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaUUID = New System.Windows.Forms.ComboBox()
        Me.TextBoxUUID = New System.Windows.Forms.TextBox()
        Me.LabelUUID = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaPartNumber = New System.Windows.Forms.ComboBox()
        Me.TextBoxPartNumber = New System.Windows.Forms.TextBox()
        Me.LabelPartNumber = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaNote = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaDescrizioneHardware = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaDataBolla = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaNumeroBolla = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaMatricola = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaSerialNumber = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaDominioWorkGroup = New System.Windows.Forms.ComboBox()
        Me.TextBoxDataBolla = New System.Windows.Forms.TextBox()
        Me.LabelDataDocumento = New System.Windows.Forms.Label()
        Me.TextBoxNumeroBolla = New System.Windows.Forms.TextBox()
        Me.LabelCodiceDocumento = New System.Windows.Forms.Label()
        Me.TextBoxNote = New System.Windows.Forms.TextBox()
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.TextBoxDominioWorkgroup = New System.Windows.Forms.TextBox()
        Me.LabelDominioWorkgroup = New System.Windows.Forms.Label()
        Me.TextBoxNomeNetBIOS = New System.Windows.Forms.TextBox()
        Me.LabelNomeNetBIOS = New System.Windows.Forms.Label()
        Me.TextBoxMatricola = New System.Windows.Forms.TextBox()
        Me.LabelMatricola = New System.Windows.Forms.Label()
        Me.TextBoxSerialNumber = New System.Windows.Forms.TextBox()
        Me.LabelSerialNumber = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneHardware = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneHardware = New System.Windows.Forms.Label()
        Me.TabPagePostazioni = New System.Windows.Forms.TabPage()
        Me.ComboBoxTipoRicercaDipartimento = New System.Windows.Forms.ComboBox()
        Me.TextBoxDipartimento = New System.Windows.Forms.TextBox()
        Me.LabelDipartimento = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaTelefonoAbitazione2 = New System.Windows.Forms.ComboBox()
        Me.TextBoxTelefonoAbitazione2 = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoAbitazione2 = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaTelefonoAbitazione = New System.Windows.Forms.ComboBox()
        Me.TextBoxTelefonoAbitazione = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoAbitazione = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaTelefonoFax = New System.Windows.Forms.ComboBox()
        Me.TextBoxTelefonoFax = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoFax = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaTelefonoMobile = New System.Windows.Forms.ComboBox()
        Me.TextBoxTelefonoMobile = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoMobile = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaTelefono2 = New System.Windows.Forms.ComboBox()
        Me.TextBoxTelefono2 = New System.Windows.Forms.TextBox()
        Me.LabelTelefono2 = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaNotePostazione = New System.Windows.Forms.ComboBox()
        Me.TextBoxNotePostazione = New System.Windows.Forms.TextBox()
        Me.LabelNotePostazione = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaEMail = New System.Windows.Forms.ComboBox()
        Me.TextBoxeMail = New System.Windows.Forms.TextBox()
        Me.LabeleMail = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaTelefono = New System.Windows.Forms.ComboBox()
        Me.TextBoxTelefono = New System.Windows.Forms.TextBox()
        Me.LabelTelefono = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaUtenteDominioAssociato = New System.Windows.Forms.ComboBox()
        Me.TextBoxUtenteDominioAssociato = New System.Windows.Forms.TextBox()
        Me.LabelUtenteDominioAssociato = New System.Windows.Forms.Label()
        Me.TextBoxDescrizionePostazione = New System.Windows.Forms.TextBox()
        Me.LabelDescrizionePostazione = New System.Windows.Forms.Label()
        Me.TabPageTicket = New System.Windows.Forms.TabPage()
        Me.ComboBoxTipoRicercaTitoloProblema = New System.Windows.Forms.ComboBox()
        Me.TextBoxTitoloProblema = New System.Windows.Forms.TextBox()
        Me.LabelTitoloProblema = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaNoteProblema = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaAnnoRiferimento = New System.Windows.Forms.ComboBox()
        Me.TextBoxNoteProblema = New System.Windows.Forms.TextBox()
        Me.LabelNoteProblema = New System.Windows.Forms.Label()
        Me.TextBoxAnnoRiferimento = New System.Windows.Forms.TextBox()
        Me.LabelAnnoRiferimento = New System.Windows.Forms.Label()
        Me.TextBoxNumeroChiamata = New System.Windows.Forms.TextBox()
        Me.LabelNumeroChiamata = New System.Windows.Forms.Label()
        Me.TabPageServiziEnterprise = New System.Windows.Forms.TabPage()
        Me.ComboBoxTipoRicercaNoteServizioEnterprise = New System.Windows.Forms.ComboBox()
        Me.TextBoxNoteServizioEnterprise = New System.Windows.Forms.TextBox()
        Me.LabelNoteServizioEnterprise = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneServizioEnterprise = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneServizioEnterprise = New System.Windows.Forms.Label()
        Me.TabPageFornitori = New System.Windows.Forms.TabPage()
        Me.ComboBoxTipoRicercaSitoWebFornitore = New System.Windows.Forms.ComboBox()
        Me.TextBoxSitoWebFornitore = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneSitoWebFornitore = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaEmailFornitore = New System.Windows.Forms.ComboBox()
        Me.TextBoxEmailFornitore = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneEmailFornitore = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaTelefonoFornitore = New System.Windows.Forms.ComboBox()
        Me.TextBoxTelefonoFornitore = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneTelefonoFornitore = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaIndirizzoFornitore = New System.Windows.Forms.ComboBox()
        Me.TextBoxIndirizzoFornitore = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneIndirizzoFornitore = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaNoteFornitore = New System.Windows.Forms.ComboBox()
        Me.TextBoxNoteFornitore = New System.Windows.Forms.TextBox()
        Me.LabelNoteFornitore = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneFornitore = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneFornitore = New System.Windows.Forms.Label()
        Me.TabPageContratti = New System.Windows.Forms.TabPage()
        Me.ComboBoxTipoRicercaNoteContratto = New System.Windows.Forms.ComboBox()
        Me.TextBoxNoteContratto = New System.Windows.Forms.TextBox()
        Me.LabelNoteContratto = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneContratto = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneContratto = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ErrorProviderRicercaElementi = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TabControlRicerca.SuspendLayout()
        Me.TabPageHardware.SuspendLayout()
        Me.TabPagePostazioni.SuspendLayout()
        Me.TabPageTicket.SuspendLayout()
        Me.TabPageServiziEnterprise.SuspendLayout()
        Me.TabPageFornitori.SuspendLayout()
        Me.TabPageContratti.SuspendLayout()
        CType(Me.ErrorProviderRicercaElementi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxAmbitoRicerca
        '
        resources.ApplyResources(Me.TextBoxAmbitoRicerca, "TextBoxAmbitoRicerca")
        Me.TextBoxAmbitoRicerca.Name = "TextBoxAmbitoRicerca"
        Me.TextBoxAmbitoRicerca.ReadOnly = True
        '
        'LabelAmbitoRicerca
        '
        Me.LabelAmbitoRicerca.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelAmbitoRicerca, "LabelAmbitoRicerca")
        Me.LabelAmbitoRicerca.Name = "LabelAmbitoRicerca"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'LabelConnessioneCorrente2
        '
        Me.LabelConnessioneCorrente2.BackColor = System.Drawing.SystemColors.Control
        Me.LabelConnessioneCorrente2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelConnessioneCorrente2, "LabelConnessioneCorrente2")
        Me.LabelConnessioneCorrente2.Name = "LabelConnessioneCorrente2"
        '
        'LabelConnessioneCorrente1
        '
        Me.LabelConnessioneCorrente1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelConnessioneCorrente1, "LabelConnessioneCorrente1")
        Me.LabelConnessioneCorrente1.Name = "LabelConnessioneCorrente1"
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'TabControlRicerca
        '
        resources.ApplyResources(Me.TabControlRicerca, "TabControlRicerca")
        Me.TabControlRicerca.Controls.Add(Me.TabPageHardware)
        Me.TabControlRicerca.Controls.Add(Me.TabPagePostazioni)
        Me.TabControlRicerca.Controls.Add(Me.TabPageTicket)
        Me.TabControlRicerca.Controls.Add(Me.TabPageServiziEnterprise)
        Me.TabControlRicerca.Controls.Add(Me.TabPageFornitori)
        Me.TabControlRicerca.Controls.Add(Me.TabPageContratti)
        Me.TabControlRicerca.Name = "TabControlRicerca"
        Me.TabControlRicerca.SelectedIndex = 0
        '
        'TabPageHardware
        '
        Me.TabPageHardware.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaIPAddress)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaMACAddress)
        Me.TabPageHardware.Controls.Add(Me.TextBoxMACAddress)
        Me.TabPageHardware.Controls.Add(Me.TextBoxIPAddress)
        Me.TabPageHardware.Controls.Add(Me.LabelMACAddress)
        Me.TabPageHardware.Controls.Add(Me.LabelIPAddress)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaIMEI2)
        Me.TabPageHardware.Controls.Add(Me.TextBoxIMEI2)
        Me.TabPageHardware.Controls.Add(Me.LabelIMEI2)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaSerialNumber2)
        Me.TabPageHardware.Controls.Add(Me.TextBoxSerialNumber2)
        Me.TabPageHardware.Controls.Add(Me.LabelSerialNumber2)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaMSISDN)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaPUK)
        Me.TabPageHardware.Controls.Add(Me.TextBoxPUK)
        Me.TabPageHardware.Controls.Add(Me.TextBoxMSISDN)
        Me.TabPageHardware.Controls.Add(Me.LabelPUK)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaIMEI)
        Me.TabPageHardware.Controls.Add(Me.LabelMSISDN)
        Me.TabPageHardware.Controls.Add(Me.TextBoxIMEI)
        Me.TabPageHardware.Controls.Add(Me.LabelIMEI)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaUUID)
        Me.TabPageHardware.Controls.Add(Me.TextBoxUUID)
        Me.TabPageHardware.Controls.Add(Me.LabelUUID)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaPartNumber)
        Me.TabPageHardware.Controls.Add(Me.TextBoxPartNumber)
        Me.TabPageHardware.Controls.Add(Me.LabelPartNumber)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaNote)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaDescrizioneHardware)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaDataBolla)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaNumeroBolla)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaMatricola)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaSerialNumber)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaDominioWorkGroup)
        Me.TabPageHardware.Controls.Add(Me.TextBoxDataBolla)
        Me.TabPageHardware.Controls.Add(Me.LabelDataDocumento)
        Me.TabPageHardware.Controls.Add(Me.TextBoxNumeroBolla)
        Me.TabPageHardware.Controls.Add(Me.LabelCodiceDocumento)
        Me.TabPageHardware.Controls.Add(Me.TextBoxNote)
        Me.TabPageHardware.Controls.Add(Me.LabelNote)
        Me.TabPageHardware.Controls.Add(Me.TextBoxDominioWorkgroup)
        Me.TabPageHardware.Controls.Add(Me.LabelDominioWorkgroup)
        Me.TabPageHardware.Controls.Add(Me.TextBoxNomeNetBIOS)
        Me.TabPageHardware.Controls.Add(Me.LabelNomeNetBIOS)
        Me.TabPageHardware.Controls.Add(Me.TextBoxMatricola)
        Me.TabPageHardware.Controls.Add(Me.LabelMatricola)
        Me.TabPageHardware.Controls.Add(Me.TextBoxSerialNumber)
        Me.TabPageHardware.Controls.Add(Me.LabelSerialNumber)
        Me.TabPageHardware.Controls.Add(Me.TextBoxDescrizioneHardware)
        Me.TabPageHardware.Controls.Add(Me.LabelDescrizioneHardware)
        resources.ApplyResources(Me.TabPageHardware, "TabPageHardware")
        Me.TabPageHardware.Name = "TabPageHardware"
        '
        'ComboBoxTipoRicercaIPAddress
        '
        Me.ComboBoxTipoRicercaIPAddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaIPAddress, "ComboBoxTipoRicercaIPAddress")
        Me.ComboBoxTipoRicercaIPAddress.FormattingEnabled = True
        Me.ComboBoxTipoRicercaIPAddress.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaIPAddress.Items"), resources.GetString("ComboBoxTipoRicercaIPAddress.Items1")})
        Me.ComboBoxTipoRicercaIPAddress.Name = "ComboBoxTipoRicercaIPAddress"
        '
        'ComboBoxTipoRicercaMACAddress
        '
        Me.ComboBoxTipoRicercaMACAddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaMACAddress, "ComboBoxTipoRicercaMACAddress")
        Me.ComboBoxTipoRicercaMACAddress.FormattingEnabled = True
        Me.ComboBoxTipoRicercaMACAddress.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaMACAddress.Items"), resources.GetString("ComboBoxTipoRicercaMACAddress.Items1")})
        Me.ComboBoxTipoRicercaMACAddress.Name = "ComboBoxTipoRicercaMACAddress"
        '
        'TextBoxMACAddress
        '
        resources.ApplyResources(Me.TextBoxMACAddress, "TextBoxMACAddress")
        Me.TextBoxMACAddress.Name = "TextBoxMACAddress"
        '
        'TextBoxIPAddress
        '
        resources.ApplyResources(Me.TextBoxIPAddress, "TextBoxIPAddress")
        Me.TextBoxIPAddress.Name = "TextBoxIPAddress"
        '
        'LabelMACAddress
        '
        Me.LabelMACAddress.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMACAddress, "LabelMACAddress")
        Me.LabelMACAddress.Name = "LabelMACAddress"
        '
        'LabelIPAddress
        '
        Me.LabelIPAddress.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIPAddress, "LabelIPAddress")
        Me.LabelIPAddress.Name = "LabelIPAddress"
        '
        'ComboBoxTipoRicercaIMEI2
        '
        Me.ComboBoxTipoRicercaIMEI2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaIMEI2, "ComboBoxTipoRicercaIMEI2")
        Me.ComboBoxTipoRicercaIMEI2.FormattingEnabled = True
        Me.ComboBoxTipoRicercaIMEI2.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaIMEI2.Items"), resources.GetString("ComboBoxTipoRicercaIMEI2.Items1")})
        Me.ComboBoxTipoRicercaIMEI2.Name = "ComboBoxTipoRicercaIMEI2"
        '
        'TextBoxIMEI2
        '
        resources.ApplyResources(Me.TextBoxIMEI2, "TextBoxIMEI2")
        Me.TextBoxIMEI2.Name = "TextBoxIMEI2"
        '
        'LabelIMEI2
        '
        Me.LabelIMEI2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIMEI2, "LabelIMEI2")
        Me.LabelIMEI2.Name = "LabelIMEI2"
        '
        'ComboBoxTipoRicercaSerialNumber2
        '
        Me.ComboBoxTipoRicercaSerialNumber2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaSerialNumber2, "ComboBoxTipoRicercaSerialNumber2")
        Me.ComboBoxTipoRicercaSerialNumber2.FormattingEnabled = True
        Me.ComboBoxTipoRicercaSerialNumber2.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaSerialNumber2.Items"), resources.GetString("ComboBoxTipoRicercaSerialNumber2.Items1")})
        Me.ComboBoxTipoRicercaSerialNumber2.Name = "ComboBoxTipoRicercaSerialNumber2"
        '
        'TextBoxSerialNumber2
        '
        resources.ApplyResources(Me.TextBoxSerialNumber2, "TextBoxSerialNumber2")
        Me.TextBoxSerialNumber2.Name = "TextBoxSerialNumber2"
        '
        'LabelSerialNumber2
        '
        Me.LabelSerialNumber2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSerialNumber2, "LabelSerialNumber2")
        Me.LabelSerialNumber2.Name = "LabelSerialNumber2"
        '
        'ComboBoxTipoRicercaMSISDN
        '
        Me.ComboBoxTipoRicercaMSISDN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaMSISDN, "ComboBoxTipoRicercaMSISDN")
        Me.ComboBoxTipoRicercaMSISDN.FormattingEnabled = True
        Me.ComboBoxTipoRicercaMSISDN.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaMSISDN.Items"), resources.GetString("ComboBoxTipoRicercaMSISDN.Items1")})
        Me.ComboBoxTipoRicercaMSISDN.Name = "ComboBoxTipoRicercaMSISDN"
        '
        'ComboBoxTipoRicercaPUK
        '
        Me.ComboBoxTipoRicercaPUK.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaPUK, "ComboBoxTipoRicercaPUK")
        Me.ComboBoxTipoRicercaPUK.FormattingEnabled = True
        Me.ComboBoxTipoRicercaPUK.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaPUK.Items"), resources.GetString("ComboBoxTipoRicercaPUK.Items1")})
        Me.ComboBoxTipoRicercaPUK.Name = "ComboBoxTipoRicercaPUK"
        '
        'TextBoxPUK
        '
        resources.ApplyResources(Me.TextBoxPUK, "TextBoxPUK")
        Me.TextBoxPUK.Name = "TextBoxPUK"
        '
        'TextBoxMSISDN
        '
        resources.ApplyResources(Me.TextBoxMSISDN, "TextBoxMSISDN")
        Me.TextBoxMSISDN.Name = "TextBoxMSISDN"
        '
        'LabelPUK
        '
        Me.LabelPUK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPUK, "LabelPUK")
        Me.LabelPUK.Name = "LabelPUK"
        '
        'ComboBoxTipoRicercaIMEI
        '
        Me.ComboBoxTipoRicercaIMEI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaIMEI, "ComboBoxTipoRicercaIMEI")
        Me.ComboBoxTipoRicercaIMEI.FormattingEnabled = True
        Me.ComboBoxTipoRicercaIMEI.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaIMEI.Items"), resources.GetString("ComboBoxTipoRicercaIMEI.Items1")})
        Me.ComboBoxTipoRicercaIMEI.Name = "ComboBoxTipoRicercaIMEI"
        '
        'LabelMSISDN
        '
        Me.LabelMSISDN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMSISDN, "LabelMSISDN")
        Me.LabelMSISDN.Name = "LabelMSISDN"
        '
        'TextBoxIMEI
        '
        resources.ApplyResources(Me.TextBoxIMEI, "TextBoxIMEI")
        Me.TextBoxIMEI.Name = "TextBoxIMEI"
        '
        'LabelIMEI
        '
        Me.LabelIMEI.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIMEI, "LabelIMEI")
        Me.LabelIMEI.Name = "LabelIMEI"
        '
        'ComboBoxTipoRicercaUUID
        '
        Me.ComboBoxTipoRicercaUUID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaUUID, "ComboBoxTipoRicercaUUID")
        Me.ComboBoxTipoRicercaUUID.FormattingEnabled = True
        Me.ComboBoxTipoRicercaUUID.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaUUID.Items"), resources.GetString("ComboBoxTipoRicercaUUID.Items1")})
        Me.ComboBoxTipoRicercaUUID.Name = "ComboBoxTipoRicercaUUID"
        '
        'TextBoxUUID
        '
        resources.ApplyResources(Me.TextBoxUUID, "TextBoxUUID")
        Me.TextBoxUUID.Name = "TextBoxUUID"
        '
        'LabelUUID
        '
        Me.LabelUUID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelUUID, "LabelUUID")
        Me.LabelUUID.Name = "LabelUUID"
        '
        'ComboBoxTipoRicercaPartNumber
        '
        Me.ComboBoxTipoRicercaPartNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaPartNumber, "ComboBoxTipoRicercaPartNumber")
        Me.ComboBoxTipoRicercaPartNumber.FormattingEnabled = True
        Me.ComboBoxTipoRicercaPartNumber.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaPartNumber.Items"), resources.GetString("ComboBoxTipoRicercaPartNumber.Items1")})
        Me.ComboBoxTipoRicercaPartNumber.Name = "ComboBoxTipoRicercaPartNumber"
        '
        'TextBoxPartNumber
        '
        resources.ApplyResources(Me.TextBoxPartNumber, "TextBoxPartNumber")
        Me.TextBoxPartNumber.Name = "TextBoxPartNumber"
        '
        'LabelPartNumber
        '
        Me.LabelPartNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPartNumber, "LabelPartNumber")
        Me.LabelPartNumber.Name = "LabelPartNumber"
        '
        'ComboBoxTipoRicercaNote
        '
        Me.ComboBoxTipoRicercaNote.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaNote, "ComboBoxTipoRicercaNote")
        Me.ComboBoxTipoRicercaNote.FormattingEnabled = True
        Me.ComboBoxTipoRicercaNote.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaNote.Items"), resources.GetString("ComboBoxTipoRicercaNote.Items1")})
        Me.ComboBoxTipoRicercaNote.Name = "ComboBoxTipoRicercaNote"
        '
        'ComboBoxTipoRicercaDescrizioneHardware
        '
        Me.ComboBoxTipoRicercaDescrizioneHardware.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaDescrizioneHardware, "ComboBoxTipoRicercaDescrizioneHardware")
        Me.ComboBoxTipoRicercaDescrizioneHardware.FormattingEnabled = True
        Me.ComboBoxTipoRicercaDescrizioneHardware.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaDescrizioneHardware.Items"), resources.GetString("ComboBoxTipoRicercaDescrizioneHardware.Items1")})
        Me.ComboBoxTipoRicercaDescrizioneHardware.Name = "ComboBoxTipoRicercaDescrizioneHardware"
        '
        'ComboBoxTipoRicercaDataBolla
        '
        Me.ComboBoxTipoRicercaDataBolla.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaDataBolla, "ComboBoxTipoRicercaDataBolla")
        Me.ComboBoxTipoRicercaDataBolla.FormattingEnabled = True
        Me.ComboBoxTipoRicercaDataBolla.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaDataBolla.Items"), resources.GetString("ComboBoxTipoRicercaDataBolla.Items1")})
        Me.ComboBoxTipoRicercaDataBolla.Name = "ComboBoxTipoRicercaDataBolla"
        '
        'ComboBoxTipoRicercaNumeroBolla
        '
        Me.ComboBoxTipoRicercaNumeroBolla.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaNumeroBolla, "ComboBoxTipoRicercaNumeroBolla")
        Me.ComboBoxTipoRicercaNumeroBolla.FormattingEnabled = True
        Me.ComboBoxTipoRicercaNumeroBolla.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaNumeroBolla.Items"), resources.GetString("ComboBoxTipoRicercaNumeroBolla.Items1")})
        Me.ComboBoxTipoRicercaNumeroBolla.Name = "ComboBoxTipoRicercaNumeroBolla"
        '
        'ComboBoxTipoRicercaMatricola
        '
        Me.ComboBoxTipoRicercaMatricola.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaMatricola, "ComboBoxTipoRicercaMatricola")
        Me.ComboBoxTipoRicercaMatricola.FormattingEnabled = True
        Me.ComboBoxTipoRicercaMatricola.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaMatricola.Items"), resources.GetString("ComboBoxTipoRicercaMatricola.Items1")})
        Me.ComboBoxTipoRicercaMatricola.Name = "ComboBoxTipoRicercaMatricola"
        '
        'ComboBoxTipoRicercaSerialNumber
        '
        Me.ComboBoxTipoRicercaSerialNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaSerialNumber, "ComboBoxTipoRicercaSerialNumber")
        Me.ComboBoxTipoRicercaSerialNumber.FormattingEnabled = True
        Me.ComboBoxTipoRicercaSerialNumber.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaSerialNumber.Items"), resources.GetString("ComboBoxTipoRicercaSerialNumber.Items1")})
        Me.ComboBoxTipoRicercaSerialNumber.Name = "ComboBoxTipoRicercaSerialNumber"
        '
        'ComboBoxTipoRicercaDominioWorkGroup
        '
        Me.ComboBoxTipoRicercaDominioWorkGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaDominioWorkGroup, "ComboBoxTipoRicercaDominioWorkGroup")
        Me.ComboBoxTipoRicercaDominioWorkGroup.FormattingEnabled = True
        Me.ComboBoxTipoRicercaDominioWorkGroup.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaDominioWorkGroup.Items"), resources.GetString("ComboBoxTipoRicercaDominioWorkGroup.Items1")})
        Me.ComboBoxTipoRicercaDominioWorkGroup.Name = "ComboBoxTipoRicercaDominioWorkGroup"
        '
        'TextBoxDataBolla
        '
        resources.ApplyResources(Me.TextBoxDataBolla, "TextBoxDataBolla")
        Me.TextBoxDataBolla.Name = "TextBoxDataBolla"
        '
        'LabelDataDocumento
        '
        Me.LabelDataDocumento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataDocumento, "LabelDataDocumento")
        Me.LabelDataDocumento.Name = "LabelDataDocumento"
        '
        'TextBoxNumeroBolla
        '
        resources.ApplyResources(Me.TextBoxNumeroBolla, "TextBoxNumeroBolla")
        Me.TextBoxNumeroBolla.Name = "TextBoxNumeroBolla"
        '
        'LabelCodiceDocumento
        '
        Me.LabelCodiceDocumento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCodiceDocumento, "LabelCodiceDocumento")
        Me.LabelCodiceDocumento.Name = "LabelCodiceDocumento"
        '
        'TextBoxNote
        '
        resources.ApplyResources(Me.TextBoxNote, "TextBoxNote")
        Me.TextBoxNote.Name = "TextBoxNote"
        '
        'LabelNote
        '
        Me.LabelNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNote, "LabelNote")
        Me.LabelNote.Name = "LabelNote"
        '
        'TextBoxDominioWorkgroup
        '
        resources.ApplyResources(Me.TextBoxDominioWorkgroup, "TextBoxDominioWorkgroup")
        Me.TextBoxDominioWorkgroup.Name = "TextBoxDominioWorkgroup"
        '
        'LabelDominioWorkgroup
        '
        Me.LabelDominioWorkgroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDominioWorkgroup, "LabelDominioWorkgroup")
        Me.LabelDominioWorkgroup.Name = "LabelDominioWorkgroup"
        '
        'TextBoxNomeNetBIOS
        '
        resources.ApplyResources(Me.TextBoxNomeNetBIOS, "TextBoxNomeNetBIOS")
        Me.TextBoxNomeNetBIOS.Name = "TextBoxNomeNetBIOS"
        '
        'LabelNomeNetBIOS
        '
        Me.LabelNomeNetBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeNetBIOS, "LabelNomeNetBIOS")
        Me.LabelNomeNetBIOS.Name = "LabelNomeNetBIOS"
        '
        'TextBoxMatricola
        '
        resources.ApplyResources(Me.TextBoxMatricola, "TextBoxMatricola")
        Me.TextBoxMatricola.Name = "TextBoxMatricola"
        '
        'LabelMatricola
        '
        Me.LabelMatricola.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMatricola, "LabelMatricola")
        Me.LabelMatricola.Name = "LabelMatricola"
        '
        'TextBoxSerialNumber
        '
        resources.ApplyResources(Me.TextBoxSerialNumber, "TextBoxSerialNumber")
        Me.TextBoxSerialNumber.Name = "TextBoxSerialNumber"
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSerialNumber, "LabelSerialNumber")
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        '
        'TextBoxDescrizioneHardware
        '
        resources.ApplyResources(Me.TextBoxDescrizioneHardware, "TextBoxDescrizioneHardware")
        Me.TextBoxDescrizioneHardware.Name = "TextBoxDescrizioneHardware"
        '
        'LabelDescrizioneHardware
        '
        Me.LabelDescrizioneHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneHardware, "LabelDescrizioneHardware")
        Me.LabelDescrizioneHardware.Name = "LabelDescrizioneHardware"
        '
        'TabPagePostazioni
        '
        Me.TabPagePostazioni.BackColor = System.Drawing.SystemColors.Control
        Me.TabPagePostazioni.Controls.Add(Me.ComboBoxTipoRicercaDipartimento)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxDipartimento)
        Me.TabPagePostazioni.Controls.Add(Me.LabelDipartimento)
        Me.TabPagePostazioni.Controls.Add(Me.ComboBoxTipoRicercaTelefonoAbitazione2)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxTelefonoAbitazione2)
        Me.TabPagePostazioni.Controls.Add(Me.LabelTelefonoAbitazione2)
        Me.TabPagePostazioni.Controls.Add(Me.ComboBoxTipoRicercaTelefonoAbitazione)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxTelefonoAbitazione)
        Me.TabPagePostazioni.Controls.Add(Me.LabelTelefonoAbitazione)
        Me.TabPagePostazioni.Controls.Add(Me.ComboBoxTipoRicercaTelefonoFax)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxTelefonoFax)
        Me.TabPagePostazioni.Controls.Add(Me.LabelTelefonoFax)
        Me.TabPagePostazioni.Controls.Add(Me.ComboBoxTipoRicercaTelefonoMobile)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxTelefonoMobile)
        Me.TabPagePostazioni.Controls.Add(Me.LabelTelefonoMobile)
        Me.TabPagePostazioni.Controls.Add(Me.ComboBoxTipoRicercaTelefono2)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxTelefono2)
        Me.TabPagePostazioni.Controls.Add(Me.LabelTelefono2)
        Me.TabPagePostazioni.Controls.Add(Me.ComboBoxTipoRicercaNotePostazione)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxNotePostazione)
        Me.TabPagePostazioni.Controls.Add(Me.LabelNotePostazione)
        Me.TabPagePostazioni.Controls.Add(Me.ComboBoxTipoRicercaEMail)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxeMail)
        Me.TabPagePostazioni.Controls.Add(Me.LabeleMail)
        Me.TabPagePostazioni.Controls.Add(Me.ComboBoxTipoRicercaTelefono)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxTelefono)
        Me.TabPagePostazioni.Controls.Add(Me.LabelTelefono)
        Me.TabPagePostazioni.Controls.Add(Me.ComboBoxTipoRicercaUtenteDominioAssociato)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxUtenteDominioAssociato)
        Me.TabPagePostazioni.Controls.Add(Me.LabelUtenteDominioAssociato)
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxDescrizionePostazione)
        Me.TabPagePostazioni.Controls.Add(Me.LabelDescrizionePostazione)
        resources.ApplyResources(Me.TabPagePostazioni, "TabPagePostazioni")
        Me.TabPagePostazioni.Name = "TabPagePostazioni"
        '
        'ComboBoxTipoRicercaDipartimento
        '
        Me.ComboBoxTipoRicercaDipartimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaDipartimento, "ComboBoxTipoRicercaDipartimento")
        Me.ComboBoxTipoRicercaDipartimento.FormattingEnabled = True
        Me.ComboBoxTipoRicercaDipartimento.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaDipartimento.Items"), resources.GetString("ComboBoxTipoRicercaDipartimento.Items1")})
        Me.ComboBoxTipoRicercaDipartimento.Name = "ComboBoxTipoRicercaDipartimento"
        '
        'TextBoxDipartimento
        '
        resources.ApplyResources(Me.TextBoxDipartimento, "TextBoxDipartimento")
        Me.TextBoxDipartimento.Name = "TextBoxDipartimento"
        '
        'LabelDipartimento
        '
        Me.LabelDipartimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDipartimento, "LabelDipartimento")
        Me.LabelDipartimento.Name = "LabelDipartimento"
        '
        'ComboBoxTipoRicercaTelefonoAbitazione2
        '
        Me.ComboBoxTipoRicercaTelefonoAbitazione2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaTelefonoAbitazione2, "ComboBoxTipoRicercaTelefonoAbitazione2")
        Me.ComboBoxTipoRicercaTelefonoAbitazione2.FormattingEnabled = True
        Me.ComboBoxTipoRicercaTelefonoAbitazione2.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaTelefonoAbitazione2.Items"), resources.GetString("ComboBoxTipoRicercaTelefonoAbitazione2.Items1")})
        Me.ComboBoxTipoRicercaTelefonoAbitazione2.Name = "ComboBoxTipoRicercaTelefonoAbitazione2"
        '
        'TextBoxTelefonoAbitazione2
        '
        resources.ApplyResources(Me.TextBoxTelefonoAbitazione2, "TextBoxTelefonoAbitazione2")
        Me.TextBoxTelefonoAbitazione2.Name = "TextBoxTelefonoAbitazione2"
        '
        'LabelTelefonoAbitazione2
        '
        Me.LabelTelefonoAbitazione2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoAbitazione2, "LabelTelefonoAbitazione2")
        Me.LabelTelefonoAbitazione2.Name = "LabelTelefonoAbitazione2"
        '
        'ComboBoxTipoRicercaTelefonoAbitazione
        '
        Me.ComboBoxTipoRicercaTelefonoAbitazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaTelefonoAbitazione, "ComboBoxTipoRicercaTelefonoAbitazione")
        Me.ComboBoxTipoRicercaTelefonoAbitazione.FormattingEnabled = True
        Me.ComboBoxTipoRicercaTelefonoAbitazione.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaTelefonoAbitazione.Items"), resources.GetString("ComboBoxTipoRicercaTelefonoAbitazione.Items1")})
        Me.ComboBoxTipoRicercaTelefonoAbitazione.Name = "ComboBoxTipoRicercaTelefonoAbitazione"
        '
        'TextBoxTelefonoAbitazione
        '
        resources.ApplyResources(Me.TextBoxTelefonoAbitazione, "TextBoxTelefonoAbitazione")
        Me.TextBoxTelefonoAbitazione.Name = "TextBoxTelefonoAbitazione"
        '
        'LabelTelefonoAbitazione
        '
        Me.LabelTelefonoAbitazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoAbitazione, "LabelTelefonoAbitazione")
        Me.LabelTelefonoAbitazione.Name = "LabelTelefonoAbitazione"
        '
        'ComboBoxTipoRicercaTelefonoFax
        '
        Me.ComboBoxTipoRicercaTelefonoFax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaTelefonoFax, "ComboBoxTipoRicercaTelefonoFax")
        Me.ComboBoxTipoRicercaTelefonoFax.FormattingEnabled = True
        Me.ComboBoxTipoRicercaTelefonoFax.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaTelefonoFax.Items"), resources.GetString("ComboBoxTipoRicercaTelefonoFax.Items1")})
        Me.ComboBoxTipoRicercaTelefonoFax.Name = "ComboBoxTipoRicercaTelefonoFax"
        '
        'TextBoxTelefonoFax
        '
        resources.ApplyResources(Me.TextBoxTelefonoFax, "TextBoxTelefonoFax")
        Me.TextBoxTelefonoFax.Name = "TextBoxTelefonoFax"
        '
        'LabelTelefonoFax
        '
        Me.LabelTelefonoFax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoFax, "LabelTelefonoFax")
        Me.LabelTelefonoFax.Name = "LabelTelefonoFax"
        '
        'ComboBoxTipoRicercaTelefonoMobile
        '
        Me.ComboBoxTipoRicercaTelefonoMobile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaTelefonoMobile, "ComboBoxTipoRicercaTelefonoMobile")
        Me.ComboBoxTipoRicercaTelefonoMobile.FormattingEnabled = True
        Me.ComboBoxTipoRicercaTelefonoMobile.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaTelefonoMobile.Items"), resources.GetString("ComboBoxTipoRicercaTelefonoMobile.Items1")})
        Me.ComboBoxTipoRicercaTelefonoMobile.Name = "ComboBoxTipoRicercaTelefonoMobile"
        '
        'TextBoxTelefonoMobile
        '
        resources.ApplyResources(Me.TextBoxTelefonoMobile, "TextBoxTelefonoMobile")
        Me.TextBoxTelefonoMobile.Name = "TextBoxTelefonoMobile"
        '
        'LabelTelefonoMobile
        '
        Me.LabelTelefonoMobile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoMobile, "LabelTelefonoMobile")
        Me.LabelTelefonoMobile.Name = "LabelTelefonoMobile"
        '
        'ComboBoxTipoRicercaTelefono2
        '
        Me.ComboBoxTipoRicercaTelefono2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaTelefono2, "ComboBoxTipoRicercaTelefono2")
        Me.ComboBoxTipoRicercaTelefono2.FormattingEnabled = True
        Me.ComboBoxTipoRicercaTelefono2.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaTelefono2.Items"), resources.GetString("ComboBoxTipoRicercaTelefono2.Items1")})
        Me.ComboBoxTipoRicercaTelefono2.Name = "ComboBoxTipoRicercaTelefono2"
        '
        'TextBoxTelefono2
        '
        resources.ApplyResources(Me.TextBoxTelefono2, "TextBoxTelefono2")
        Me.TextBoxTelefono2.Name = "TextBoxTelefono2"
        '
        'LabelTelefono2
        '
        Me.LabelTelefono2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefono2, "LabelTelefono2")
        Me.LabelTelefono2.Name = "LabelTelefono2"
        '
        'ComboBoxTipoRicercaNotePostazione
        '
        Me.ComboBoxTipoRicercaNotePostazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaNotePostazione, "ComboBoxTipoRicercaNotePostazione")
        Me.ComboBoxTipoRicercaNotePostazione.FormattingEnabled = True
        Me.ComboBoxTipoRicercaNotePostazione.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaNotePostazione.Items"), resources.GetString("ComboBoxTipoRicercaNotePostazione.Items1")})
        Me.ComboBoxTipoRicercaNotePostazione.Name = "ComboBoxTipoRicercaNotePostazione"
        '
        'TextBoxNotePostazione
        '
        resources.ApplyResources(Me.TextBoxNotePostazione, "TextBoxNotePostazione")
        Me.TextBoxNotePostazione.Name = "TextBoxNotePostazione"
        '
        'LabelNotePostazione
        '
        Me.LabelNotePostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNotePostazione, "LabelNotePostazione")
        Me.LabelNotePostazione.Name = "LabelNotePostazione"
        '
        'ComboBoxTipoRicercaEMail
        '
        Me.ComboBoxTipoRicercaEMail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaEMail, "ComboBoxTipoRicercaEMail")
        Me.ComboBoxTipoRicercaEMail.FormattingEnabled = True
        Me.ComboBoxTipoRicercaEMail.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaEMail.Items"), resources.GetString("ComboBoxTipoRicercaEMail.Items1")})
        Me.ComboBoxTipoRicercaEMail.Name = "ComboBoxTipoRicercaEMail"
        '
        'TextBoxeMail
        '
        resources.ApplyResources(Me.TextBoxeMail, "TextBoxeMail")
        Me.TextBoxeMail.Name = "TextBoxeMail"
        '
        'LabeleMail
        '
        Me.LabeleMail.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabeleMail, "LabeleMail")
        Me.LabeleMail.Name = "LabeleMail"
        '
        'ComboBoxTipoRicercaTelefono
        '
        Me.ComboBoxTipoRicercaTelefono.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaTelefono, "ComboBoxTipoRicercaTelefono")
        Me.ComboBoxTipoRicercaTelefono.FormattingEnabled = True
        Me.ComboBoxTipoRicercaTelefono.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaTelefono.Items"), resources.GetString("ComboBoxTipoRicercaTelefono.Items1")})
        Me.ComboBoxTipoRicercaTelefono.Name = "ComboBoxTipoRicercaTelefono"
        '
        'TextBoxTelefono
        '
        resources.ApplyResources(Me.TextBoxTelefono, "TextBoxTelefono")
        Me.TextBoxTelefono.Name = "TextBoxTelefono"
        '
        'LabelTelefono
        '
        Me.LabelTelefono.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefono, "LabelTelefono")
        Me.LabelTelefono.Name = "LabelTelefono"
        '
        'ComboBoxTipoRicercaUtenteDominioAssociato
        '
        Me.ComboBoxTipoRicercaUtenteDominioAssociato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaUtenteDominioAssociato, "ComboBoxTipoRicercaUtenteDominioAssociato")
        Me.ComboBoxTipoRicercaUtenteDominioAssociato.FormattingEnabled = True
        Me.ComboBoxTipoRicercaUtenteDominioAssociato.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaUtenteDominioAssociato.Items"), resources.GetString("ComboBoxTipoRicercaUtenteDominioAssociato.Items1")})
        Me.ComboBoxTipoRicercaUtenteDominioAssociato.Name = "ComboBoxTipoRicercaUtenteDominioAssociato"
        '
        'TextBoxUtenteDominioAssociato
        '
        resources.ApplyResources(Me.TextBoxUtenteDominioAssociato, "TextBoxUtenteDominioAssociato")
        Me.TextBoxUtenteDominioAssociato.Name = "TextBoxUtenteDominioAssociato"
        '
        'LabelUtenteDominioAssociato
        '
        Me.LabelUtenteDominioAssociato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelUtenteDominioAssociato, "LabelUtenteDominioAssociato")
        Me.LabelUtenteDominioAssociato.Name = "LabelUtenteDominioAssociato"
        '
        'TextBoxDescrizionePostazione
        '
        resources.ApplyResources(Me.TextBoxDescrizionePostazione, "TextBoxDescrizionePostazione")
        Me.TextBoxDescrizionePostazione.Name = "TextBoxDescrizionePostazione"
        '
        'LabelDescrizionePostazione
        '
        Me.LabelDescrizionePostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizionePostazione, "LabelDescrizionePostazione")
        Me.LabelDescrizionePostazione.Name = "LabelDescrizionePostazione"
        '
        'TabPageTicket
        '
        Me.TabPageTicket.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageTicket.Controls.Add(Me.ComboBoxTipoRicercaTitoloProblema)
        Me.TabPageTicket.Controls.Add(Me.TextBoxTitoloProblema)
        Me.TabPageTicket.Controls.Add(Me.LabelTitoloProblema)
        Me.TabPageTicket.Controls.Add(Me.ComboBoxTipoRicercaNoteProblema)
        Me.TabPageTicket.Controls.Add(Me.ComboBoxTipoRicercaAnnoRiferimento)
        Me.TabPageTicket.Controls.Add(Me.TextBoxNoteProblema)
        Me.TabPageTicket.Controls.Add(Me.LabelNoteProblema)
        Me.TabPageTicket.Controls.Add(Me.TextBoxAnnoRiferimento)
        Me.TabPageTicket.Controls.Add(Me.LabelAnnoRiferimento)
        Me.TabPageTicket.Controls.Add(Me.TextBoxNumeroChiamata)
        Me.TabPageTicket.Controls.Add(Me.LabelNumeroChiamata)
        resources.ApplyResources(Me.TabPageTicket, "TabPageTicket")
        Me.TabPageTicket.Name = "TabPageTicket"
        '
        'ComboBoxTipoRicercaTitoloProblema
        '
        Me.ComboBoxTipoRicercaTitoloProblema.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaTitoloProblema, "ComboBoxTipoRicercaTitoloProblema")
        Me.ComboBoxTipoRicercaTitoloProblema.FormattingEnabled = True
        Me.ComboBoxTipoRicercaTitoloProblema.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaTitoloProblema.Items"), resources.GetString("ComboBoxTipoRicercaTitoloProblema.Items1")})
        Me.ComboBoxTipoRicercaTitoloProblema.Name = "ComboBoxTipoRicercaTitoloProblema"
        '
        'TextBoxTitoloProblema
        '
        resources.ApplyResources(Me.TextBoxTitoloProblema, "TextBoxTitoloProblema")
        Me.TextBoxTitoloProblema.Name = "TextBoxTitoloProblema"
        '
        'LabelTitoloProblema
        '
        Me.LabelTitoloProblema.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTitoloProblema, "LabelTitoloProblema")
        Me.LabelTitoloProblema.Name = "LabelTitoloProblema"
        '
        'ComboBoxTipoRicercaNoteProblema
        '
        Me.ComboBoxTipoRicercaNoteProblema.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaNoteProblema, "ComboBoxTipoRicercaNoteProblema")
        Me.ComboBoxTipoRicercaNoteProblema.FormattingEnabled = True
        Me.ComboBoxTipoRicercaNoteProblema.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaNoteProblema.Items"), resources.GetString("ComboBoxTipoRicercaNoteProblema.Items1")})
        Me.ComboBoxTipoRicercaNoteProblema.Name = "ComboBoxTipoRicercaNoteProblema"
        '
        'ComboBoxTipoRicercaAnnoRiferimento
        '
        Me.ComboBoxTipoRicercaAnnoRiferimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaAnnoRiferimento, "ComboBoxTipoRicercaAnnoRiferimento")
        Me.ComboBoxTipoRicercaAnnoRiferimento.FormattingEnabled = True
        Me.ComboBoxTipoRicercaAnnoRiferimento.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaAnnoRiferimento.Items"), resources.GetString("ComboBoxTipoRicercaAnnoRiferimento.Items1")})
        Me.ComboBoxTipoRicercaAnnoRiferimento.Name = "ComboBoxTipoRicercaAnnoRiferimento"
        '
        'TextBoxNoteProblema
        '
        resources.ApplyResources(Me.TextBoxNoteProblema, "TextBoxNoteProblema")
        Me.TextBoxNoteProblema.Name = "TextBoxNoteProblema"
        '
        'LabelNoteProblema
        '
        Me.LabelNoteProblema.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteProblema, "LabelNoteProblema")
        Me.LabelNoteProblema.Name = "LabelNoteProblema"
        '
        'TextBoxAnnoRiferimento
        '
        resources.ApplyResources(Me.TextBoxAnnoRiferimento, "TextBoxAnnoRiferimento")
        Me.TextBoxAnnoRiferimento.Name = "TextBoxAnnoRiferimento"
        '
        'LabelAnnoRiferimento
        '
        Me.LabelAnnoRiferimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelAnnoRiferimento, "LabelAnnoRiferimento")
        Me.LabelAnnoRiferimento.Name = "LabelAnnoRiferimento"
        '
        'TextBoxNumeroChiamata
        '
        resources.ApplyResources(Me.TextBoxNumeroChiamata, "TextBoxNumeroChiamata")
        Me.TextBoxNumeroChiamata.Name = "TextBoxNumeroChiamata"
        '
        'LabelNumeroChiamata
        '
        Me.LabelNumeroChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroChiamata, "LabelNumeroChiamata")
        Me.LabelNumeroChiamata.Name = "LabelNumeroChiamata"
        '
        'TabPageServiziEnterprise
        '
        Me.TabPageServiziEnterprise.Controls.Add(Me.ComboBoxTipoRicercaNoteServizioEnterprise)
        Me.TabPageServiziEnterprise.Controls.Add(Me.TextBoxNoteServizioEnterprise)
        Me.TabPageServiziEnterprise.Controls.Add(Me.LabelNoteServizioEnterprise)
        Me.TabPageServiziEnterprise.Controls.Add(Me.TextBoxDescrizioneServizioEnterprise)
        Me.TabPageServiziEnterprise.Controls.Add(Me.LabelDescrizioneServizioEnterprise)
        resources.ApplyResources(Me.TabPageServiziEnterprise, "TabPageServiziEnterprise")
        Me.TabPageServiziEnterprise.Name = "TabPageServiziEnterprise"
        Me.TabPageServiziEnterprise.UseVisualStyleBackColor = True
        '
        'ComboBoxTipoRicercaNoteServizioEnterprise
        '
        Me.ComboBoxTipoRicercaNoteServizioEnterprise.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaNoteServizioEnterprise, "ComboBoxTipoRicercaNoteServizioEnterprise")
        Me.ComboBoxTipoRicercaNoteServizioEnterprise.FormattingEnabled = True
        Me.ComboBoxTipoRicercaNoteServizioEnterprise.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaNoteServizioEnterprise.Items"), resources.GetString("ComboBoxTipoRicercaNoteServizioEnterprise.Items1")})
        Me.ComboBoxTipoRicercaNoteServizioEnterprise.Name = "ComboBoxTipoRicercaNoteServizioEnterprise"
        '
        'TextBoxNoteServizioEnterprise
        '
        resources.ApplyResources(Me.TextBoxNoteServizioEnterprise, "TextBoxNoteServizioEnterprise")
        Me.TextBoxNoteServizioEnterprise.Name = "TextBoxNoteServizioEnterprise"
        '
        'LabelNoteServizioEnterprise
        '
        Me.LabelNoteServizioEnterprise.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteServizioEnterprise, "LabelNoteServizioEnterprise")
        Me.LabelNoteServizioEnterprise.Name = "LabelNoteServizioEnterprise"
        '
        'TextBoxDescrizioneServizioEnterprise
        '
        resources.ApplyResources(Me.TextBoxDescrizioneServizioEnterprise, "TextBoxDescrizioneServizioEnterprise")
        Me.TextBoxDescrizioneServizioEnterprise.Name = "TextBoxDescrizioneServizioEnterprise"
        '
        'LabelDescrizioneServizioEnterprise
        '
        Me.LabelDescrizioneServizioEnterprise.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneServizioEnterprise, "LabelDescrizioneServizioEnterprise")
        Me.LabelDescrizioneServizioEnterprise.Name = "LabelDescrizioneServizioEnterprise"
        '
        'TabPageFornitori
        '
        Me.TabPageFornitori.Controls.Add(Me.ComboBoxTipoRicercaSitoWebFornitore)
        Me.TabPageFornitori.Controls.Add(Me.TextBoxSitoWebFornitore)
        Me.TabPageFornitori.Controls.Add(Me.LabelDescrizioneSitoWebFornitore)
        Me.TabPageFornitori.Controls.Add(Me.ComboBoxTipoRicercaEmailFornitore)
        Me.TabPageFornitori.Controls.Add(Me.TextBoxEmailFornitore)
        Me.TabPageFornitori.Controls.Add(Me.LabelDescrizioneEmailFornitore)
        Me.TabPageFornitori.Controls.Add(Me.ComboBoxTipoRicercaTelefonoFornitore)
        Me.TabPageFornitori.Controls.Add(Me.TextBoxTelefonoFornitore)
        Me.TabPageFornitori.Controls.Add(Me.LabelDescrizioneTelefonoFornitore)
        Me.TabPageFornitori.Controls.Add(Me.ComboBoxTipoRicercaIndirizzoFornitore)
        Me.TabPageFornitori.Controls.Add(Me.TextBoxIndirizzoFornitore)
        Me.TabPageFornitori.Controls.Add(Me.LabelDescrizioneIndirizzoFornitore)
        Me.TabPageFornitori.Controls.Add(Me.ComboBoxTipoRicercaNoteFornitore)
        Me.TabPageFornitori.Controls.Add(Me.TextBoxNoteFornitore)
        Me.TabPageFornitori.Controls.Add(Me.LabelNoteFornitore)
        Me.TabPageFornitori.Controls.Add(Me.TextBoxDescrizioneFornitore)
        Me.TabPageFornitori.Controls.Add(Me.LabelDescrizioneFornitore)
        resources.ApplyResources(Me.TabPageFornitori, "TabPageFornitori")
        Me.TabPageFornitori.Name = "TabPageFornitori"
        Me.TabPageFornitori.UseVisualStyleBackColor = True
        '
        'ComboBoxTipoRicercaSitoWebFornitore
        '
        Me.ComboBoxTipoRicercaSitoWebFornitore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaSitoWebFornitore, "ComboBoxTipoRicercaSitoWebFornitore")
        Me.ComboBoxTipoRicercaSitoWebFornitore.FormattingEnabled = True
        Me.ComboBoxTipoRicercaSitoWebFornitore.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaSitoWebFornitore.Items"), resources.GetString("ComboBoxTipoRicercaSitoWebFornitore.Items1")})
        Me.ComboBoxTipoRicercaSitoWebFornitore.Name = "ComboBoxTipoRicercaSitoWebFornitore"
        '
        'TextBoxSitoWebFornitore
        '
        resources.ApplyResources(Me.TextBoxSitoWebFornitore, "TextBoxSitoWebFornitore")
        Me.TextBoxSitoWebFornitore.Name = "TextBoxSitoWebFornitore"
        '
        'LabelDescrizioneSitoWebFornitore
        '
        Me.LabelDescrizioneSitoWebFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneSitoWebFornitore, "LabelDescrizioneSitoWebFornitore")
        Me.LabelDescrizioneSitoWebFornitore.Name = "LabelDescrizioneSitoWebFornitore"
        '
        'ComboBoxTipoRicercaEmailFornitore
        '
        Me.ComboBoxTipoRicercaEmailFornitore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaEmailFornitore, "ComboBoxTipoRicercaEmailFornitore")
        Me.ComboBoxTipoRicercaEmailFornitore.FormattingEnabled = True
        Me.ComboBoxTipoRicercaEmailFornitore.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaEmailFornitore.Items"), resources.GetString("ComboBoxTipoRicercaEmailFornitore.Items1")})
        Me.ComboBoxTipoRicercaEmailFornitore.Name = "ComboBoxTipoRicercaEmailFornitore"
        '
        'TextBoxEmailFornitore
        '
        resources.ApplyResources(Me.TextBoxEmailFornitore, "TextBoxEmailFornitore")
        Me.TextBoxEmailFornitore.Name = "TextBoxEmailFornitore"
        '
        'LabelDescrizioneEmailFornitore
        '
        Me.LabelDescrizioneEmailFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneEmailFornitore, "LabelDescrizioneEmailFornitore")
        Me.LabelDescrizioneEmailFornitore.Name = "LabelDescrizioneEmailFornitore"
        '
        'ComboBoxTipoRicercaTelefonoFornitore
        '
        Me.ComboBoxTipoRicercaTelefonoFornitore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaTelefonoFornitore, "ComboBoxTipoRicercaTelefonoFornitore")
        Me.ComboBoxTipoRicercaTelefonoFornitore.FormattingEnabled = True
        Me.ComboBoxTipoRicercaTelefonoFornitore.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaTelefonoFornitore.Items"), resources.GetString("ComboBoxTipoRicercaTelefonoFornitore.Items1")})
        Me.ComboBoxTipoRicercaTelefonoFornitore.Name = "ComboBoxTipoRicercaTelefonoFornitore"
        '
        'TextBoxTelefonoFornitore
        '
        resources.ApplyResources(Me.TextBoxTelefonoFornitore, "TextBoxTelefonoFornitore")
        Me.TextBoxTelefonoFornitore.Name = "TextBoxTelefonoFornitore"
        '
        'LabelDescrizioneTelefonoFornitore
        '
        Me.LabelDescrizioneTelefonoFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneTelefonoFornitore, "LabelDescrizioneTelefonoFornitore")
        Me.LabelDescrizioneTelefonoFornitore.Name = "LabelDescrizioneTelefonoFornitore"
        '
        'ComboBoxTipoRicercaIndirizzoFornitore
        '
        Me.ComboBoxTipoRicercaIndirizzoFornitore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaIndirizzoFornitore, "ComboBoxTipoRicercaIndirizzoFornitore")
        Me.ComboBoxTipoRicercaIndirizzoFornitore.FormattingEnabled = True
        Me.ComboBoxTipoRicercaIndirizzoFornitore.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaIndirizzoFornitore.Items"), resources.GetString("ComboBoxTipoRicercaIndirizzoFornitore.Items1")})
        Me.ComboBoxTipoRicercaIndirizzoFornitore.Name = "ComboBoxTipoRicercaIndirizzoFornitore"
        '
        'TextBoxIndirizzoFornitore
        '
        resources.ApplyResources(Me.TextBoxIndirizzoFornitore, "TextBoxIndirizzoFornitore")
        Me.TextBoxIndirizzoFornitore.Name = "TextBoxIndirizzoFornitore"
        '
        'LabelDescrizioneIndirizzoFornitore
        '
        Me.LabelDescrizioneIndirizzoFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneIndirizzoFornitore, "LabelDescrizioneIndirizzoFornitore")
        Me.LabelDescrizioneIndirizzoFornitore.Name = "LabelDescrizioneIndirizzoFornitore"
        '
        'ComboBoxTipoRicercaNoteFornitore
        '
        Me.ComboBoxTipoRicercaNoteFornitore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaNoteFornitore, "ComboBoxTipoRicercaNoteFornitore")
        Me.ComboBoxTipoRicercaNoteFornitore.FormattingEnabled = True
        Me.ComboBoxTipoRicercaNoteFornitore.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaNoteFornitore.Items"), resources.GetString("ComboBoxTipoRicercaNoteFornitore.Items1")})
        Me.ComboBoxTipoRicercaNoteFornitore.Name = "ComboBoxTipoRicercaNoteFornitore"
        '
        'TextBoxNoteFornitore
        '
        resources.ApplyResources(Me.TextBoxNoteFornitore, "TextBoxNoteFornitore")
        Me.TextBoxNoteFornitore.Name = "TextBoxNoteFornitore"
        '
        'LabelNoteFornitore
        '
        Me.LabelNoteFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteFornitore, "LabelNoteFornitore")
        Me.LabelNoteFornitore.Name = "LabelNoteFornitore"
        '
        'TextBoxDescrizioneFornitore
        '
        resources.ApplyResources(Me.TextBoxDescrizioneFornitore, "TextBoxDescrizioneFornitore")
        Me.TextBoxDescrizioneFornitore.Name = "TextBoxDescrizioneFornitore"
        '
        'LabelDescrizioneFornitore
        '
        Me.LabelDescrizioneFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneFornitore, "LabelDescrizioneFornitore")
        Me.LabelDescrizioneFornitore.Name = "LabelDescrizioneFornitore"
        '
        'TabPageContratti
        '
        Me.TabPageContratti.Controls.Add(Me.ComboBoxTipoRicercaNoteContratto)
        Me.TabPageContratti.Controls.Add(Me.TextBoxNoteContratto)
        Me.TabPageContratti.Controls.Add(Me.LabelNoteContratto)
        Me.TabPageContratti.Controls.Add(Me.TextBoxDescrizioneContratto)
        Me.TabPageContratti.Controls.Add(Me.LabelDescrizioneContratto)
        resources.ApplyResources(Me.TabPageContratti, "TabPageContratti")
        Me.TabPageContratti.Name = "TabPageContratti"
        Me.TabPageContratti.UseVisualStyleBackColor = True
        '
        'ComboBoxTipoRicercaNoteContratto
        '
        Me.ComboBoxTipoRicercaNoteContratto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaNoteContratto, "ComboBoxTipoRicercaNoteContratto")
        Me.ComboBoxTipoRicercaNoteContratto.FormattingEnabled = True
        Me.ComboBoxTipoRicercaNoteContratto.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaNoteContratto.Items"), resources.GetString("ComboBoxTipoRicercaNoteContratto.Items1")})
        Me.ComboBoxTipoRicercaNoteContratto.Name = "ComboBoxTipoRicercaNoteContratto"
        '
        'TextBoxNoteContratto
        '
        resources.ApplyResources(Me.TextBoxNoteContratto, "TextBoxNoteContratto")
        Me.TextBoxNoteContratto.Name = "TextBoxNoteContratto"
        '
        'LabelNoteContratto
        '
        Me.LabelNoteContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteContratto, "LabelNoteContratto")
        Me.LabelNoteContratto.Name = "LabelNoteContratto"
        '
        'TextBoxDescrizioneContratto
        '
        resources.ApplyResources(Me.TextBoxDescrizioneContratto, "TextBoxDescrizioneContratto")
        Me.TextBoxDescrizioneContratto.Name = "TextBoxDescrizioneContratto"
        '
        'LabelDescrizioneContratto
        '
        Me.LabelDescrizioneContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneContratto, "LabelDescrizioneContratto")
        Me.LabelDescrizioneContratto.Name = "LabelDescrizioneContratto"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'ErrorProviderRicercaElementi
        '
        Me.ErrorProviderRicercaElementi.ContainerControl = Me
        '
        'FormRicercaElementi351
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.TextBoxAmbitoRicerca)
        Me.Controls.Add(Me.LabelAmbitoRicerca)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.LabelConnessioneCorrente2)
        Me.Controls.Add(Me.LabelConnessioneCorrente1)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.TabControlRicerca)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormRicercaElementi351"
        Me.ShowInTaskbar = False
        Me.TabControlRicerca.ResumeLayout(False)
        Me.TabPageHardware.ResumeLayout(False)
        Me.TabPageHardware.PerformLayout()
        Me.TabPagePostazioni.ResumeLayout(False)
        Me.TabPagePostazioni.PerformLayout()
        Me.TabPageTicket.ResumeLayout(False)
        Me.TabPageTicket.PerformLayout()
        Me.TabPageServiziEnterprise.ResumeLayout(False)
        Me.TabPageServiziEnterprise.PerformLayout()
        Me.TabPageFornitori.ResumeLayout(False)
        Me.TabPageFornitori.PerformLayout()
        Me.TabPageContratti.ResumeLayout(False)
        Me.TabPageContratti.PerformLayout()
        CType(Me.ErrorProviderRicercaElementi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
