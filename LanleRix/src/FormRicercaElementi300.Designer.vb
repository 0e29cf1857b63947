Partial Class FormRicercaElementi300
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRicercaElementi300))
        Me.TextBoxAmbitoRicerca = New System.Windows.Forms.TextBox()
        Me.LabelAmbitoRicerca = New System.Windows.Forms.Label()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.LabelConnessioneCorrente2 = New System.Windows.Forms.Label()
        Me.LabelConnessioneCorrente1 = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.TabControlRicerca = New System.Windows.Forms.TabControl()
        Me.TabPageHardware = New System.Windows.Forms.TabPage()
        Me.ComboBoxTipoRicercaIndirizzoIPv6 = New System.Windows.Forms.ComboBox()
        Me.TextBoxIndirizzoIPv6 = New System.Windows.Forms.TextBox()
        Me.LabelIndirizzoIPv6 = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaIndirizzoIPv4 = New System.Windows.Forms.ComboBox()
        Me.TextBoxIndirizzoIPv4 = New System.Windows.Forms.TextBox()
        Me.LabelIndirizzoIPv4 = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaUUID = New System.Windows.Forms.ComboBox()
        Me.TextBoxUUID = New System.Windows.Forms.TextBox()
        Me.LabelUUID = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaPartNumber = New System.Windows.Forms.ComboBox()
        Me.TextBoxPartNumber = New System.Windows.Forms.TextBox()
        Me.LabelPartNumber = New System.Windows.Forms.Label()
        Me.ComboBoxTipoRicercaNote = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaIndirizzoMAC = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaDescrizioneHardware = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaDataDocumento = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaCodiceDocumento = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaMatricola = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaSerialNumber = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaDominioWorkGroup = New System.Windows.Forms.ComboBox()
        Me.TextBoxDataDocumento = New System.Windows.Forms.TextBox()
        Me.LabelDataDocumento = New System.Windows.Forms.Label()
        Me.TextBoxCodiceDocumento = New System.Windows.Forms.TextBox()
        Me.LabelCodiceDocumento = New System.Windows.Forms.Label()
        Me.TextBoxNote = New System.Windows.Forms.TextBox()
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoMAC = New System.Windows.Forms.TextBox()
        Me.LabelIndirizzoMAC = New System.Windows.Forms.Label()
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
        Me.TabPageChiamate = New System.Windows.Forms.TabPage()
        Me.ComboBoxTipoRicercaNoteGuasto = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipoRicercaAnnoRiferimento = New System.Windows.Forms.ComboBox()
        Me.LabelNotaChiamate2 = New System.Windows.Forms.Label()
        Me.LabelNotaChiamate1 = New System.Windows.Forms.Label()
        Me.TextBoxNoteGuasto = New System.Windows.Forms.TextBox()
        Me.LabelNoteGuasto = New System.Windows.Forms.Label()
        Me.TextBoxAnnoRiferimento = New System.Windows.Forms.TextBox()
        Me.LabelAnnoRiferimento = New System.Windows.Forms.Label()
        Me.TextBoxNumeroChiamata = New System.Windows.Forms.TextBox()
        Me.LabelNumeroChiamata = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TabControlRicerca.SuspendLayout()
        Me.TabPageHardware.SuspendLayout()
        Me.TabPagePostazioni.SuspendLayout()
        Me.TabPageChiamate.SuspendLayout()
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
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'TabControlRicerca
        '
        Me.TabControlRicerca.Controls.Add(Me.TabPageHardware)
        Me.TabControlRicerca.Controls.Add(Me.TabPagePostazioni)
        Me.TabControlRicerca.Controls.Add(Me.TabPageChiamate)
        resources.ApplyResources(Me.TabControlRicerca, "TabControlRicerca")
        Me.TabControlRicerca.Name = "TabControlRicerca"
        Me.TabControlRicerca.SelectedIndex = 0
        '
        'TabPageHardware
        '
        Me.TabPageHardware.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaIndirizzoIPv6)
        Me.TabPageHardware.Controls.Add(Me.TextBoxIndirizzoIPv6)
        Me.TabPageHardware.Controls.Add(Me.LabelIndirizzoIPv6)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaIndirizzoIPv4)
        Me.TabPageHardware.Controls.Add(Me.TextBoxIndirizzoIPv4)
        Me.TabPageHardware.Controls.Add(Me.LabelIndirizzoIPv4)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaUUID)
        Me.TabPageHardware.Controls.Add(Me.TextBoxUUID)
        Me.TabPageHardware.Controls.Add(Me.LabelUUID)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaPartNumber)
        Me.TabPageHardware.Controls.Add(Me.TextBoxPartNumber)
        Me.TabPageHardware.Controls.Add(Me.LabelPartNumber)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaNote)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaIndirizzoMAC)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaDescrizioneHardware)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaDataDocumento)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaCodiceDocumento)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaMatricola)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaSerialNumber)
        Me.TabPageHardware.Controls.Add(Me.ComboBoxTipoRicercaDominioWorkGroup)
        Me.TabPageHardware.Controls.Add(Me.TextBoxDataDocumento)
        Me.TabPageHardware.Controls.Add(Me.LabelDataDocumento)
        Me.TabPageHardware.Controls.Add(Me.TextBoxCodiceDocumento)
        Me.TabPageHardware.Controls.Add(Me.LabelCodiceDocumento)
        Me.TabPageHardware.Controls.Add(Me.TextBoxNote)
        Me.TabPageHardware.Controls.Add(Me.LabelNote)
        Me.TabPageHardware.Controls.Add(Me.TextBoxIndirizzoMAC)
        Me.TabPageHardware.Controls.Add(Me.LabelIndirizzoMAC)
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
        'ComboBoxTipoRicercaIndirizzoIPv6
        '
        Me.ComboBoxTipoRicercaIndirizzoIPv6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaIndirizzoIPv6, "ComboBoxTipoRicercaIndirizzoIPv6")
        Me.ComboBoxTipoRicercaIndirizzoIPv6.FormattingEnabled = True
        Me.ComboBoxTipoRicercaIndirizzoIPv6.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaIndirizzoIPv6.Items"), resources.GetString("ComboBoxTipoRicercaIndirizzoIPv6.Items1")})
        Me.ComboBoxTipoRicercaIndirizzoIPv6.Name = "ComboBoxTipoRicercaIndirizzoIPv6"
        '
        'TextBoxIndirizzoIPv6
        '
        resources.ApplyResources(Me.TextBoxIndirizzoIPv6, "TextBoxIndirizzoIPv6")
        Me.TextBoxIndirizzoIPv6.Name = "TextBoxIndirizzoIPv6"
        '
        'LabelIndirizzoIPv6
        '
        Me.LabelIndirizzoIPv6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoIPv6, "LabelIndirizzoIPv6")
        Me.LabelIndirizzoIPv6.Name = "LabelIndirizzoIPv6"
        '
        'ComboBoxTipoRicercaIndirizzoIPv4
        '
        Me.ComboBoxTipoRicercaIndirizzoIPv4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaIndirizzoIPv4, "ComboBoxTipoRicercaIndirizzoIPv4")
        Me.ComboBoxTipoRicercaIndirizzoIPv4.FormattingEnabled = True
        Me.ComboBoxTipoRicercaIndirizzoIPv4.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaIndirizzoIPv4.Items"), resources.GetString("ComboBoxTipoRicercaIndirizzoIPv4.Items1")})
        Me.ComboBoxTipoRicercaIndirizzoIPv4.Name = "ComboBoxTipoRicercaIndirizzoIPv4"
        '
        'TextBoxIndirizzoIPv4
        '
        resources.ApplyResources(Me.TextBoxIndirizzoIPv4, "TextBoxIndirizzoIPv4")
        Me.TextBoxIndirizzoIPv4.Name = "TextBoxIndirizzoIPv4"
        '
        'LabelIndirizzoIPv4
        '
        Me.LabelIndirizzoIPv4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoIPv4, "LabelIndirizzoIPv4")
        Me.LabelIndirizzoIPv4.Name = "LabelIndirizzoIPv4"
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
        'ComboBoxTipoRicercaIndirizzoMAC
        '
        Me.ComboBoxTipoRicercaIndirizzoMAC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaIndirizzoMAC, "ComboBoxTipoRicercaIndirizzoMAC")
        Me.ComboBoxTipoRicercaIndirizzoMAC.FormattingEnabled = True
        Me.ComboBoxTipoRicercaIndirizzoMAC.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaIndirizzoMAC.Items"), resources.GetString("ComboBoxTipoRicercaIndirizzoMAC.Items1")})
        Me.ComboBoxTipoRicercaIndirizzoMAC.Name = "ComboBoxTipoRicercaIndirizzoMAC"
        '
        'ComboBoxTipoRicercaDescrizioneHardware
        '
        Me.ComboBoxTipoRicercaDescrizioneHardware.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaDescrizioneHardware, "ComboBoxTipoRicercaDescrizioneHardware")
        Me.ComboBoxTipoRicercaDescrizioneHardware.FormattingEnabled = True
        Me.ComboBoxTipoRicercaDescrizioneHardware.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaDescrizioneHardware.Items"), resources.GetString("ComboBoxTipoRicercaDescrizioneHardware.Items1")})
        Me.ComboBoxTipoRicercaDescrizioneHardware.Name = "ComboBoxTipoRicercaDescrizioneHardware"
        '
        'ComboBoxTipoRicercaDataDocumento
        '
        Me.ComboBoxTipoRicercaDataDocumento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaDataDocumento, "ComboBoxTipoRicercaDataDocumento")
        Me.ComboBoxTipoRicercaDataDocumento.FormattingEnabled = True
        Me.ComboBoxTipoRicercaDataDocumento.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaDataDocumento.Items"), resources.GetString("ComboBoxTipoRicercaDataDocumento.Items1")})
        Me.ComboBoxTipoRicercaDataDocumento.Name = "ComboBoxTipoRicercaDataDocumento"
        '
        'ComboBoxTipoRicercaCodiceDocumento
        '
        Me.ComboBoxTipoRicercaCodiceDocumento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaCodiceDocumento, "ComboBoxTipoRicercaCodiceDocumento")
        Me.ComboBoxTipoRicercaCodiceDocumento.FormattingEnabled = True
        Me.ComboBoxTipoRicercaCodiceDocumento.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaCodiceDocumento.Items"), resources.GetString("ComboBoxTipoRicercaCodiceDocumento.Items1")})
        Me.ComboBoxTipoRicercaCodiceDocumento.Name = "ComboBoxTipoRicercaCodiceDocumento"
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
        'TextBoxDataDocumento
        '
        resources.ApplyResources(Me.TextBoxDataDocumento, "TextBoxDataDocumento")
        Me.TextBoxDataDocumento.Name = "TextBoxDataDocumento"
        '
        'LabelDataDocumento
        '
        Me.LabelDataDocumento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataDocumento, "LabelDataDocumento")
        Me.LabelDataDocumento.Name = "LabelDataDocumento"
        '
        'TextBoxCodiceDocumento
        '
        resources.ApplyResources(Me.TextBoxCodiceDocumento, "TextBoxCodiceDocumento")
        Me.TextBoxCodiceDocumento.Name = "TextBoxCodiceDocumento"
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
        'TextBoxIndirizzoMAC
        '
        resources.ApplyResources(Me.TextBoxIndirizzoMAC, "TextBoxIndirizzoMAC")
        Me.TextBoxIndirizzoMAC.Name = "TextBoxIndirizzoMAC"
        '
        'LabelIndirizzoMAC
        '
        Me.LabelIndirizzoMAC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoMAC, "LabelIndirizzoMAC")
        Me.LabelIndirizzoMAC.Name = "LabelIndirizzoMAC"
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
        'TabPageChiamate
        '
        Me.TabPageChiamate.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageChiamate.Controls.Add(Me.ComboBoxTipoRicercaNoteGuasto)
        Me.TabPageChiamate.Controls.Add(Me.ComboBoxTipoRicercaAnnoRiferimento)
        Me.TabPageChiamate.Controls.Add(Me.LabelNotaChiamate2)
        Me.TabPageChiamate.Controls.Add(Me.LabelNotaChiamate1)
        Me.TabPageChiamate.Controls.Add(Me.TextBoxNoteGuasto)
        Me.TabPageChiamate.Controls.Add(Me.LabelNoteGuasto)
        Me.TabPageChiamate.Controls.Add(Me.TextBoxAnnoRiferimento)
        Me.TabPageChiamate.Controls.Add(Me.LabelAnnoRiferimento)
        Me.TabPageChiamate.Controls.Add(Me.TextBoxNumeroChiamata)
        Me.TabPageChiamate.Controls.Add(Me.LabelNumeroChiamata)
        resources.ApplyResources(Me.TabPageChiamate, "TabPageChiamate")
        Me.TabPageChiamate.Name = "TabPageChiamate"
        '
        'ComboBoxTipoRicercaNoteGuasto
        '
        Me.ComboBoxTipoRicercaNoteGuasto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaNoteGuasto, "ComboBoxTipoRicercaNoteGuasto")
        Me.ComboBoxTipoRicercaNoteGuasto.FormattingEnabled = True
        Me.ComboBoxTipoRicercaNoteGuasto.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaNoteGuasto.Items"), resources.GetString("ComboBoxTipoRicercaNoteGuasto.Items1")})
        Me.ComboBoxTipoRicercaNoteGuasto.Name = "ComboBoxTipoRicercaNoteGuasto"
        '
        'ComboBoxTipoRicercaAnnoRiferimento
        '
        Me.ComboBoxTipoRicercaAnnoRiferimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxTipoRicercaAnnoRiferimento, "ComboBoxTipoRicercaAnnoRiferimento")
        Me.ComboBoxTipoRicercaAnnoRiferimento.FormattingEnabled = True
        Me.ComboBoxTipoRicercaAnnoRiferimento.Items.AddRange(New Object() {resources.GetString("ComboBoxTipoRicercaAnnoRiferimento.Items"), resources.GetString("ComboBoxTipoRicercaAnnoRiferimento.Items1")})
        Me.ComboBoxTipoRicercaAnnoRiferimento.Name = "ComboBoxTipoRicercaAnnoRiferimento"
        '
        'LabelNotaChiamate2
        '
        Me.LabelNotaChiamate2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LabelNotaChiamate2, "LabelNotaChiamate2")
        Me.LabelNotaChiamate2.Name = "LabelNotaChiamate2"
        '
        'LabelNotaChiamate1
        '
        Me.LabelNotaChiamate1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LabelNotaChiamate1, "LabelNotaChiamate1")
        Me.LabelNotaChiamate1.ForeColor = System.Drawing.Color.Red
        Me.LabelNotaChiamate1.Name = "LabelNotaChiamate1"
        '
        'TextBoxNoteGuasto
        '
        resources.ApplyResources(Me.TextBoxNoteGuasto, "TextBoxNoteGuasto")
        Me.TextBoxNoteGuasto.Name = "TextBoxNoteGuasto"
        '
        'LabelNoteGuasto
        '
        Me.LabelNoteGuasto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteGuasto, "LabelNoteGuasto")
        Me.LabelNoteGuasto.Name = "LabelNoteGuasto"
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
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'FormRicercaElementi300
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
        Me.Name = "FormRicercaElementi300"
        Me.ShowInTaskbar = False
        Me.TabControlRicerca.ResumeLayout(False)
        Me.TabPageHardware.ResumeLayout(False)
        Me.TabPageHardware.PerformLayout()
        Me.TabPagePostazioni.ResumeLayout(False)
        Me.TabPagePostazioni.PerformLayout()
        Me.TabPageChiamate.ResumeLayout(False)
        Me.TabPageChiamate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
