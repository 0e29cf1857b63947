Partial Class CreaHardwareMultiplo302
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreaHardwareMultiplo302))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.UpDownNumeroOggettiDaCreare = New System.Windows.Forms.NumericUpDown
        Me.TextBoxDescrizioneHardware = New System.Windows.Forms.TextBox
        Me.TabControlHardware = New System.Windows.Forms.TabControl
        Me.TabModello = New System.Windows.Forms.TabPage
        Me.TextBoxPartNumber = New System.Windows.Forms.TextBox
        Me.LabelPartNumber = New System.Windows.Forms.Label
        Me.LabelTipiHardware = New System.Windows.Forms.Label
        Me.TextBoxNoteModello = New System.Windows.Forms.TextBox
        Me.ImageComboTipiHardware = New LanleRix.ImageControls.ImageComboBox
        Me.LabelNoteModello = New System.Windows.Forms.Label
        Me.ImageComboProduttoriHardware = New LanleRix.ImageControls.ImageComboBox
        Me.LabelDocumentiModello = New System.Windows.Forms.Label
        Me.ImageComboModelliHardware = New LanleRix.ImageControls.ImageComboBox
        Me.ElencoDocumentiModelloHardware = New LanleRix.Forms.ElencoDocumenti
        Me.TabDocumenti = New System.Windows.Forms.TabPage
        Me.TextBoxNote = New System.Windows.Forms.TextBox
        Me.LabelNote = New System.Windows.Forms.Label
        Me.TabAssistenza = New System.Windows.Forms.TabPage
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia = New LanleRix.ImageControls.CalendarioPersonalizzato
        Me.TextBoxUUID = New System.Windows.Forms.TextBox
        Me.CheckBoxAttivaAssistenzaHardware = New System.Windows.Forms.CheckBox
        Me.LabelUUID = New System.Windows.Forms.Label
        Me.LabelGruppiSupporto = New System.Windows.Forms.Label
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox
        Me.LabelMatricola = New System.Windows.Forms.Label
        Me.TextBoxMatricola = New System.Windows.Forms.TextBox
        Me.LabelSerialNumber = New System.Windows.Forms.Label
        Me.TextBoxSerialNumber = New System.Windows.Forms.TextBox
        Me.LabelDurataGaranziaMesi = New System.Windows.Forms.Label
        Me.TextBoxDurataGaranziaMesi = New System.Windows.Forms.TextBox
        Me.LabelDataDecorrenzaGaranzia = New System.Windows.Forms.Label
        Me.LabelGaranzia = New System.Windows.Forms.Label
        Me.TabGenerale = New System.Windows.Forms.TabPage
        Me.GroupBoxAggiornamentoMACAddress = New System.Windows.Forms.GroupBox
        Me.LabelIndirizzoMAC = New System.Windows.Forms.Label
        Me.TextBoxIndirizzoMAC = New System.Windows.Forms.TextBox
        Me.GroupBoxAggiornamentoNetBIOS = New System.Windows.Forms.GroupBox
        Me.TextBoxNomeNetBIOS = New System.Windows.Forms.TextBox
        Me.LabelNomeNetBIOS = New System.Windows.Forms.Label
        Me.TextBoxDominioWorkgroup = New System.Windows.Forms.TextBox
        Me.LabelDominioWorkgroup = New System.Windows.Forms.Label
        Me.CheckBoxAttivaAggiornamentoAutomatico = New System.Windows.Forms.CheckBox
        Me.TabDatiTecnici = New System.Windows.Forms.TabPage
        Me.TextBoxNumeroCPU = New System.Windows.Forms.TextBox
        Me.TextBoxNumeroCore = New System.Windows.Forms.TextBox
        Me.LabelNumeroCPU = New System.Windows.Forms.Label
        Me.TextBoxNumeroVCPU = New System.Windows.Forms.TextBox
        Me.CalendarioPersonalizzatoDataBIOS = New LanleRix.ImageControls.CalendarioPersonalizzato
        Me.LabelIndirizzoIPv6 = New System.Windows.Forms.Label
        Me.LabelIndirizzoIPv4 = New System.Windows.Forms.Label
        Me.TextBoxIndirizzoIPv6 = New System.Windows.Forms.TextBox
        Me.LabelNomeSistemaOperativo = New System.Windows.Forms.Label
        Me.TextBoxVersioneBIOS = New System.Windows.Forms.TextBox
        Me.TextBoxNomeSistemaOperativo = New System.Windows.Forms.TextBox
        Me.LabelVersioneBIOS = New System.Windows.Forms.Label
        Me.LabelVersioneSistemaOperativo = New System.Windows.Forms.Label
        Me.TextBoxRAM = New System.Windows.Forms.TextBox
        Me.TextBoxVersioneSistemaOperativo = New System.Windows.Forms.TextBox
        Me.LabelRAM = New System.Windows.Forms.Label
        Me.LabelServicePackSistemaOperativo = New System.Windows.Forms.Label
        Me.TextBoxServicePackSistemaOperativo = New System.Windows.Forms.TextBox
        Me.LabelVelocitàCPU = New System.Windows.Forms.Label
        Me.LabelLinguaSistemaOperativo = New System.Windows.Forms.Label
        Me.TextBoxTipoCPU = New System.Windows.Forms.TextBox
        Me.TextBoxLinguaSistemaOperativo = New System.Windows.Forms.TextBox
        Me.LabelTipoCPU = New System.Windows.Forms.Label
        Me.LabelDataBIOS = New System.Windows.Forms.Label
        Me.TextBoxVelocitàCPU = New System.Windows.Forms.TextBox
        Me.LabelPasswordBIOS = New System.Windows.Forms.Label
        Me.TextBoxPasswordBIOS = New System.Windows.Forms.TextBox
        Me.TextBoxIndirizzoIPv4 = New System.Windows.Forms.TextBox
        Me.TabSLA = New System.Windows.Forms.TabPage
        Me.ImageComboTipiCopertura = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboTipiPriorità = New LanleRix.ImageControls.ImageComboBox
        Me.LabelContratti = New System.Windows.Forms.Label
        Me.ImageComboContratti = New LanleRix.ImageControls.ImageComboBox
        Me.LabelTipiPriorità = New System.Windows.Forms.Label
        Me.PictureBoxGraficoNascostoVietato = New System.Windows.Forms.PictureBox
        Me.LabelTipiCopertura = New System.Windows.Forms.Label
        Me.PictureBoxGraficoNascosto = New System.Windows.Forms.PictureBox
        Me.LabelMinutiResponse2 = New System.Windows.Forms.Label
        Me.PictureBoxGrafico = New System.Windows.Forms.PictureBox
        Me.LabelMinutiResponse1 = New System.Windows.Forms.Label
        Me.LabelTipoContratto = New System.Windows.Forms.Label
        Me.LabelMinutiFix2 = New System.Windows.Forms.Label
        Me.LabelMinutiFix1 = New System.Windows.Forms.Label
        Me.TabContabilità = New System.Windows.Forms.TabPage
        Me.GroupBoxProprietario = New System.Windows.Forms.GroupBox
        Me.CheckBoxEreditaCentriCostoDaProprietario = New System.Windows.Forms.CheckBox
        Me.LabelProprietario = New System.Windows.Forms.Label
        Me.ButtonSfogliaPostazioneProprietario = New System.Windows.Forms.Button
        Me.ImageComboProprietario = New LanleRix.ImageControls.ImageComboBox
        Me.CheckBoxEreditaProprietarioDaPostazione = New System.Windows.Forms.CheckBox
        Me.LabelCentriCosto = New System.Windows.Forms.Label
        Me.ImageComboCentriSubSubCosto = New LanleRix.ImageControls.ImageComboBox
        Me.LabelCentriSubCosto = New System.Windows.Forms.Label
        Me.LabelCentriSubSubCosto = New System.Windows.Forms.Label
        Me.ImageComboCentriSubCosto = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboCentriCosto = New LanleRix.ImageControls.ImageComboBox
        Me.CalendarioPersonalizzatoDataBolla = New LanleRix.ImageControls.CalendarioPersonalizzato
        Me.ImageComboFornitori = New LanleRix.ImageControls.ImageComboBox
        Me.LabelNumeroBolla = New System.Windows.Forms.Label
        Me.LabelDataBolla = New System.Windows.Forms.Label
        Me.TextBoxNumeroBolla = New System.Windows.Forms.TextBox
        Me.LabelFornitori = New System.Windows.Forms.Label
        Me.TabFonia = New System.Windows.Forms.TabPage
        Me.GroupBoxSIM = New System.Windows.Forms.GroupBox
        Me.LabelPUK = New System.Windows.Forms.Label
        Me.TextBoxPUK = New System.Windows.Forms.TextBox
        Me.LabelMSISDN = New System.Windows.Forms.Label
        Me.TextBoxMSISDN = New System.Windows.Forms.TextBox
        Me.GroupBoxTelefono = New System.Windows.Forms.GroupBox
        Me.LabelIMEI = New System.Windows.Forms.Label
        Me.TextBoxIMEI = New System.Windows.Forms.TextBox
        Me.TabFlag = New System.Windows.Forms.TabPage
        Me.ImageComboTipiFlag3Hardware = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboTipiFlag2Hardware = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboTipiFlag1Hardware = New LanleRix.ImageControls.ImageComboBox
        Me.LabelFlag3Hardware = New System.Windows.Forms.Label
        Me.LabelFlag2Hardware = New System.Windows.Forms.Label
        Me.TextBoxNoteFlag1Hardware = New System.Windows.Forms.TextBox
        Me.LabelFlag1Hardware = New System.Windows.Forms.Label
        Me.TextBoxNoteFlag3Hardware = New System.Windows.Forms.TextBox
        Me.TextBoxNoteFlag2Hardware = New System.Windows.Forms.TextBox
        Me.LabelNumeroOggettiDaCreare = New System.Windows.Forms.Label
        Me.LabelDescrizioneHardware = New System.Windows.Forms.Label
        CType(Me.UpDownNumeroOggettiDaCreare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlHardware.SuspendLayout()
        Me.TabModello.SuspendLayout()
        Me.TabDocumenti.SuspendLayout()
        Me.TabAssistenza.SuspendLayout()
        Me.TabGenerale.SuspendLayout()
        Me.GroupBoxAggiornamentoMACAddress.SuspendLayout()
        Me.GroupBoxAggiornamentoNetBIOS.SuspendLayout()
        Me.TabDatiTecnici.SuspendLayout()
        Me.TabSLA.SuspendLayout()
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabContabilità.SuspendLayout()
        Me.GroupBoxProprietario.SuspendLayout()
        Me.TabFonia.SuspendLayout()
        Me.GroupBoxSIM.SuspendLayout()
        Me.GroupBoxTelefono.SuspendLayout()
        Me.TabFlag.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        Me.ImageListBottoni.Images.SetKeyName(1, "Trasferisci")
        Me.ImageListBottoni.Images.SetKeyName(2, "Scarica")
        Me.ImageListBottoni.Images.SetKeyName(3, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(4, "Allega")
        '
        'UpDownNumeroOggettiDaCreare
        '
        resources.ApplyResources(Me.UpDownNumeroOggettiDaCreare, "UpDownNumeroOggettiDaCreare")
        Me.UpDownNumeroOggettiDaCreare.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDownNumeroOggettiDaCreare.Name = "UpDownNumeroOggettiDaCreare"
        Me.UpDownNumeroOggettiDaCreare.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TextBoxDescrizioneHardware
        '
        resources.ApplyResources(Me.TextBoxDescrizioneHardware, "TextBoxDescrizioneHardware")
        Me.TextBoxDescrizioneHardware.Name = "TextBoxDescrizioneHardware"
        '
        'TabControlHardware
        '
        Me.TabControlHardware.Controls.Add(Me.TabModello)
        Me.TabControlHardware.Controls.Add(Me.TabDocumenti)
        Me.TabControlHardware.Controls.Add(Me.TabAssistenza)
        Me.TabControlHardware.Controls.Add(Me.TabGenerale)
        Me.TabControlHardware.Controls.Add(Me.TabDatiTecnici)
        Me.TabControlHardware.Controls.Add(Me.TabSLA)
        Me.TabControlHardware.Controls.Add(Me.TabContabilità)
        Me.TabControlHardware.Controls.Add(Me.TabFonia)
        Me.TabControlHardware.Controls.Add(Me.TabFlag)
        resources.ApplyResources(Me.TabControlHardware, "TabControlHardware")
        Me.TabControlHardware.Name = "TabControlHardware"
        Me.TabControlHardware.SelectedIndex = 0
        '
        'TabModello
        '
        Me.TabModello.Controls.Add(Me.TextBoxPartNumber)
        Me.TabModello.Controls.Add(Me.LabelPartNumber)
        Me.TabModello.Controls.Add(Me.LabelTipiHardware)
        Me.TabModello.Controls.Add(Me.TextBoxNoteModello)
        Me.TabModello.Controls.Add(Me.ImageComboTipiHardware)
        Me.TabModello.Controls.Add(Me.LabelNoteModello)
        Me.TabModello.Controls.Add(Me.ImageComboProduttoriHardware)
        Me.TabModello.Controls.Add(Me.LabelDocumentiModello)
        Me.TabModello.Controls.Add(Me.ImageComboModelliHardware)
        Me.TabModello.Controls.Add(Me.ElencoDocumentiModelloHardware)
        resources.ApplyResources(Me.TabModello, "TabModello")
        Me.TabModello.Name = "TabModello"
        Me.TabModello.UseVisualStyleBackColor = True
        '
        'TextBoxPartNumber
        '
        resources.ApplyResources(Me.TextBoxPartNumber, "TextBoxPartNumber")
        Me.TextBoxPartNumber.Name = "TextBoxPartNumber"
        Me.TextBoxPartNumber.ReadOnly = True
        '
        'LabelPartNumber
        '
        Me.LabelPartNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPartNumber, "LabelPartNumber")
        Me.LabelPartNumber.Name = "LabelPartNumber"
        '
        'LabelTipiHardware
        '
        Me.LabelTipiHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiHardware, "LabelTipiHardware")
        Me.LabelTipiHardware.Name = "LabelTipiHardware"
        '
        'TextBoxNoteModello
        '
        resources.ApplyResources(Me.TextBoxNoteModello, "TextBoxNoteModello")
        Me.TextBoxNoteModello.Name = "TextBoxNoteModello"
        Me.TextBoxNoteModello.ReadOnly = True
        '
        'ImageComboTipiHardware
        '
        resources.ApplyResources(Me.ImageComboTipiHardware, "ImageComboTipiHardware")
        Me.ImageComboTipiHardware.Name = "ImageComboTipiHardware"
        Me.ImageComboTipiHardware.SelectedIndex = -1
        '
        'LabelNoteModello
        '
        Me.LabelNoteModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteModello, "LabelNoteModello")
        Me.LabelNoteModello.Name = "LabelNoteModello"
        '
        'ImageComboProduttoriHardware
        '
        resources.ApplyResources(Me.ImageComboProduttoriHardware, "ImageComboProduttoriHardware")
        Me.ImageComboProduttoriHardware.Name = "ImageComboProduttoriHardware"
        Me.ImageComboProduttoriHardware.SelectedIndex = -1
        '
        'LabelDocumentiModello
        '
        Me.LabelDocumentiModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDocumentiModello, "LabelDocumentiModello")
        Me.LabelDocumentiModello.Name = "LabelDocumentiModello"
        '
        'ImageComboModelliHardware
        '
        resources.ApplyResources(Me.ImageComboModelliHardware, "ImageComboModelliHardware")
        Me.ImageComboModelliHardware.Name = "ImageComboModelliHardware"
        Me.ImageComboModelliHardware.SelectedIndex = -1
        '
        'ElencoDocumentiModelloHardware
        '
        resources.ApplyResources(Me.ElencoDocumentiModelloHardware, "ElencoDocumentiModelloHardware")
        Me.ElencoDocumentiModelloHardware.Name = "ElencoDocumentiModelloHardware"
        '
        'TabDocumenti
        '
        Me.TabDocumenti.Controls.Add(Me.TextBoxNote)
        Me.TabDocumenti.Controls.Add(Me.LabelNote)
        resources.ApplyResources(Me.TabDocumenti, "TabDocumenti")
        Me.TabDocumenti.Name = "TabDocumenti"
        Me.TabDocumenti.UseVisualStyleBackColor = True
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
        'TabAssistenza
        '
        Me.TabAssistenza.Controls.Add(Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia)
        Me.TabAssistenza.Controls.Add(Me.TextBoxUUID)
        Me.TabAssistenza.Controls.Add(Me.CheckBoxAttivaAssistenzaHardware)
        Me.TabAssistenza.Controls.Add(Me.LabelUUID)
        Me.TabAssistenza.Controls.Add(Me.LabelGruppiSupporto)
        Me.TabAssistenza.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.TabAssistenza.Controls.Add(Me.LabelMatricola)
        Me.TabAssistenza.Controls.Add(Me.TextBoxMatricola)
        Me.TabAssistenza.Controls.Add(Me.LabelSerialNumber)
        Me.TabAssistenza.Controls.Add(Me.TextBoxSerialNumber)
        Me.TabAssistenza.Controls.Add(Me.LabelDurataGaranziaMesi)
        Me.TabAssistenza.Controls.Add(Me.TextBoxDurataGaranziaMesi)
        Me.TabAssistenza.Controls.Add(Me.LabelDataDecorrenzaGaranzia)
        Me.TabAssistenza.Controls.Add(Me.LabelGaranzia)
        resources.ApplyResources(Me.TabAssistenza, "TabAssistenza")
        Me.TabAssistenza.Name = "TabAssistenza"
        Me.TabAssistenza.UseVisualStyleBackColor = True
        '
        'CalendarioPersonalizzatoDataDecorrenzaGaranzia
        '
        resources.ApplyResources(Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia, "CalendarioPersonalizzatoDataDecorrenzaGaranzia")
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.Name = "CalendarioPersonalizzatoDataDecorrenzaGaranzia"
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.ShowCheckBox = True
        '
        'TextBoxUUID
        '
        resources.ApplyResources(Me.TextBoxUUID, "TextBoxUUID")
        Me.TextBoxUUID.Name = "TextBoxUUID"
        '
        'CheckBoxAttivaAssistenzaHardware
        '
        Me.CheckBoxAttivaAssistenzaHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxAttivaAssistenzaHardware, "CheckBoxAttivaAssistenzaHardware")
        Me.CheckBoxAttivaAssistenzaHardware.Name = "CheckBoxAttivaAssistenzaHardware"
        Me.CheckBoxAttivaAssistenzaHardware.UseVisualStyleBackColor = False
        '
        'LabelUUID
        '
        Me.LabelUUID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelUUID, "LabelUUID")
        Me.LabelUUID.Name = "LabelUUID"
        '
        'LabelGruppiSupporto
        '
        Me.LabelGruppiSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelGruppiSupporto, "LabelGruppiSupporto")
        Me.LabelGruppiSupporto.Name = "LabelGruppiSupporto"
        '
        'ImageComboGruppiSupporto
        '
        resources.ApplyResources(Me.ImageComboGruppiSupporto, "ImageComboGruppiSupporto")
        Me.ImageComboGruppiSupporto.Name = "ImageComboGruppiSupporto"
        Me.ImageComboGruppiSupporto.SelectedIndex = -1
        '
        'LabelMatricola
        '
        Me.LabelMatricola.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMatricola, "LabelMatricola")
        Me.LabelMatricola.Name = "LabelMatricola"
        '
        'TextBoxMatricola
        '
        resources.ApplyResources(Me.TextBoxMatricola, "TextBoxMatricola")
        Me.TextBoxMatricola.Name = "TextBoxMatricola"
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSerialNumber, "LabelSerialNumber")
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        '
        'TextBoxSerialNumber
        '
        resources.ApplyResources(Me.TextBoxSerialNumber, "TextBoxSerialNumber")
        Me.TextBoxSerialNumber.Name = "TextBoxSerialNumber"
        '
        'LabelDurataGaranziaMesi
        '
        Me.LabelDurataGaranziaMesi.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDurataGaranziaMesi, "LabelDurataGaranziaMesi")
        Me.LabelDurataGaranziaMesi.Name = "LabelDurataGaranziaMesi"
        '
        'TextBoxDurataGaranziaMesi
        '
        resources.ApplyResources(Me.TextBoxDurataGaranziaMesi, "TextBoxDurataGaranziaMesi")
        Me.TextBoxDurataGaranziaMesi.Name = "TextBoxDurataGaranziaMesi"
        '
        'LabelDataDecorrenzaGaranzia
        '
        Me.LabelDataDecorrenzaGaranzia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataDecorrenzaGaranzia, "LabelDataDecorrenzaGaranzia")
        Me.LabelDataDecorrenzaGaranzia.Name = "LabelDataDecorrenzaGaranzia"
        '
        'LabelGaranzia
        '
        Me.LabelGaranzia.BackColor = System.Drawing.SystemColors.Window
        Me.LabelGaranzia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelGaranzia, "LabelGaranzia")
        Me.LabelGaranzia.ForeColor = System.Drawing.Color.Red
        Me.LabelGaranzia.Name = "LabelGaranzia"
        '
        'TabGenerale
        '
        Me.TabGenerale.Controls.Add(Me.GroupBoxAggiornamentoMACAddress)
        Me.TabGenerale.Controls.Add(Me.GroupBoxAggiornamentoNetBIOS)
        Me.TabGenerale.Controls.Add(Me.CheckBoxAttivaAggiornamentoAutomatico)
        resources.ApplyResources(Me.TabGenerale, "TabGenerale")
        Me.TabGenerale.Name = "TabGenerale"
        Me.TabGenerale.UseVisualStyleBackColor = True
        '
        'GroupBoxAggiornamentoMACAddress
        '
        Me.GroupBoxAggiornamentoMACAddress.Controls.Add(Me.LabelIndirizzoMAC)
        Me.GroupBoxAggiornamentoMACAddress.Controls.Add(Me.TextBoxIndirizzoMAC)
        resources.ApplyResources(Me.GroupBoxAggiornamentoMACAddress, "GroupBoxAggiornamentoMACAddress")
        Me.GroupBoxAggiornamentoMACAddress.Name = "GroupBoxAggiornamentoMACAddress"
        Me.GroupBoxAggiornamentoMACAddress.TabStop = False
        '
        'LabelIndirizzoMAC
        '
        Me.LabelIndirizzoMAC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoMAC, "LabelIndirizzoMAC")
        Me.LabelIndirizzoMAC.Name = "LabelIndirizzoMAC"
        '
        'TextBoxIndirizzoMAC
        '
        resources.ApplyResources(Me.TextBoxIndirizzoMAC, "TextBoxIndirizzoMAC")
        Me.TextBoxIndirizzoMAC.Name = "TextBoxIndirizzoMAC"
        '
        'GroupBoxAggiornamentoNetBIOS
        '
        Me.GroupBoxAggiornamentoNetBIOS.Controls.Add(Me.TextBoxNomeNetBIOS)
        Me.GroupBoxAggiornamentoNetBIOS.Controls.Add(Me.LabelNomeNetBIOS)
        Me.GroupBoxAggiornamentoNetBIOS.Controls.Add(Me.TextBoxDominioWorkgroup)
        Me.GroupBoxAggiornamentoNetBIOS.Controls.Add(Me.LabelDominioWorkgroup)
        resources.ApplyResources(Me.GroupBoxAggiornamentoNetBIOS, "GroupBoxAggiornamentoNetBIOS")
        Me.GroupBoxAggiornamentoNetBIOS.Name = "GroupBoxAggiornamentoNetBIOS"
        Me.GroupBoxAggiornamentoNetBIOS.TabStop = False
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
        'CheckBoxAttivaAggiornamentoAutomatico
        '
        Me.CheckBoxAttivaAggiornamentoAutomatico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxAttivaAggiornamentoAutomatico, "CheckBoxAttivaAggiornamentoAutomatico")
        Me.CheckBoxAttivaAggiornamentoAutomatico.Name = "CheckBoxAttivaAggiornamentoAutomatico"
        Me.CheckBoxAttivaAggiornamentoAutomatico.UseVisualStyleBackColor = False
        '
        'TabDatiTecnici
        '
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxNumeroCPU)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxNumeroCore)
        Me.TabDatiTecnici.Controls.Add(Me.LabelNumeroCPU)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxNumeroVCPU)
        Me.TabDatiTecnici.Controls.Add(Me.CalendarioPersonalizzatoDataBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.LabelIndirizzoIPv6)
        Me.TabDatiTecnici.Controls.Add(Me.LabelIndirizzoIPv4)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxIndirizzoIPv6)
        Me.TabDatiTecnici.Controls.Add(Me.LabelNomeSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxVersioneBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxNomeSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelVersioneBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.LabelVersioneSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxRAM)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxVersioneSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelRAM)
        Me.TabDatiTecnici.Controls.Add(Me.LabelServicePackSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxServicePackSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelVelocitàCPU)
        Me.TabDatiTecnici.Controls.Add(Me.LabelLinguaSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxTipoCPU)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxLinguaSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelTipoCPU)
        Me.TabDatiTecnici.Controls.Add(Me.LabelDataBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxVelocitàCPU)
        Me.TabDatiTecnici.Controls.Add(Me.LabelPasswordBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxPasswordBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxIndirizzoIPv4)
        resources.ApplyResources(Me.TabDatiTecnici, "TabDatiTecnici")
        Me.TabDatiTecnici.Name = "TabDatiTecnici"
        Me.TabDatiTecnici.UseVisualStyleBackColor = True
        '
        'TextBoxNumeroCPU
        '
        resources.ApplyResources(Me.TextBoxNumeroCPU, "TextBoxNumeroCPU")
        Me.TextBoxNumeroCPU.Name = "TextBoxNumeroCPU"
        '
        'TextBoxNumeroCore
        '
        resources.ApplyResources(Me.TextBoxNumeroCore, "TextBoxNumeroCore")
        Me.TextBoxNumeroCore.Name = "TextBoxNumeroCore"
        '
        'LabelNumeroCPU
        '
        Me.LabelNumeroCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroCPU, "LabelNumeroCPU")
        Me.LabelNumeroCPU.Name = "LabelNumeroCPU"
        '
        'TextBoxNumeroVCPU
        '
        resources.ApplyResources(Me.TextBoxNumeroVCPU, "TextBoxNumeroVCPU")
        Me.TextBoxNumeroVCPU.Name = "TextBoxNumeroVCPU"
        '
        'CalendarioPersonalizzatoDataBIOS
        '
        resources.ApplyResources(Me.CalendarioPersonalizzatoDataBIOS, "CalendarioPersonalizzatoDataBIOS")
        Me.CalendarioPersonalizzatoDataBIOS.Name = "CalendarioPersonalizzatoDataBIOS"
        Me.CalendarioPersonalizzatoDataBIOS.ShowCheckBox = True
        '
        'LabelIndirizzoIPv6
        '
        Me.LabelIndirizzoIPv6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoIPv6, "LabelIndirizzoIPv6")
        Me.LabelIndirizzoIPv6.Name = "LabelIndirizzoIPv6"
        '
        'LabelIndirizzoIPv4
        '
        Me.LabelIndirizzoIPv4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoIPv4, "LabelIndirizzoIPv4")
        Me.LabelIndirizzoIPv4.Name = "LabelIndirizzoIPv4"
        '
        'TextBoxIndirizzoIPv6
        '
        resources.ApplyResources(Me.TextBoxIndirizzoIPv6, "TextBoxIndirizzoIPv6")
        Me.TextBoxIndirizzoIPv6.Name = "TextBoxIndirizzoIPv6"
        '
        'LabelNomeSistemaOperativo
        '
        Me.LabelNomeSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeSistemaOperativo, "LabelNomeSistemaOperativo")
        Me.LabelNomeSistemaOperativo.Name = "LabelNomeSistemaOperativo"
        '
        'TextBoxVersioneBIOS
        '
        resources.ApplyResources(Me.TextBoxVersioneBIOS, "TextBoxVersioneBIOS")
        Me.TextBoxVersioneBIOS.Name = "TextBoxVersioneBIOS"
        '
        'TextBoxNomeSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxNomeSistemaOperativo, "TextBoxNomeSistemaOperativo")
        Me.TextBoxNomeSistemaOperativo.Name = "TextBoxNomeSistemaOperativo"
        '
        'LabelVersioneBIOS
        '
        Me.LabelVersioneBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVersioneBIOS, "LabelVersioneBIOS")
        Me.LabelVersioneBIOS.Name = "LabelVersioneBIOS"
        '
        'LabelVersioneSistemaOperativo
        '
        Me.LabelVersioneSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVersioneSistemaOperativo, "LabelVersioneSistemaOperativo")
        Me.LabelVersioneSistemaOperativo.Name = "LabelVersioneSistemaOperativo"
        '
        'TextBoxRAM
        '
        resources.ApplyResources(Me.TextBoxRAM, "TextBoxRAM")
        Me.TextBoxRAM.Name = "TextBoxRAM"
        '
        'TextBoxVersioneSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxVersioneSistemaOperativo, "TextBoxVersioneSistemaOperativo")
        Me.TextBoxVersioneSistemaOperativo.Name = "TextBoxVersioneSistemaOperativo"
        '
        'LabelRAM
        '
        Me.LabelRAM.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelRAM, "LabelRAM")
        Me.LabelRAM.Name = "LabelRAM"
        '
        'LabelServicePackSistemaOperativo
        '
        Me.LabelServicePackSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelServicePackSistemaOperativo, "LabelServicePackSistemaOperativo")
        Me.LabelServicePackSistemaOperativo.Name = "LabelServicePackSistemaOperativo"
        '
        'TextBoxServicePackSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxServicePackSistemaOperativo, "TextBoxServicePackSistemaOperativo")
        Me.TextBoxServicePackSistemaOperativo.Name = "TextBoxServicePackSistemaOperativo"
        '
        'LabelVelocitàCPU
        '
        Me.LabelVelocitàCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVelocitàCPU, "LabelVelocitàCPU")
        Me.LabelVelocitàCPU.Name = "LabelVelocitàCPU"
        '
        'LabelLinguaSistemaOperativo
        '
        Me.LabelLinguaSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLinguaSistemaOperativo, "LabelLinguaSistemaOperativo")
        Me.LabelLinguaSistemaOperativo.Name = "LabelLinguaSistemaOperativo"
        '
        'TextBoxTipoCPU
        '
        resources.ApplyResources(Me.TextBoxTipoCPU, "TextBoxTipoCPU")
        Me.TextBoxTipoCPU.Name = "TextBoxTipoCPU"
        '
        'TextBoxLinguaSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxLinguaSistemaOperativo, "TextBoxLinguaSistemaOperativo")
        Me.TextBoxLinguaSistemaOperativo.Name = "TextBoxLinguaSistemaOperativo"
        '
        'LabelTipoCPU
        '
        Me.LabelTipoCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoCPU, "LabelTipoCPU")
        Me.LabelTipoCPU.Name = "LabelTipoCPU"
        '
        'LabelDataBIOS
        '
        Me.LabelDataBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataBIOS, "LabelDataBIOS")
        Me.LabelDataBIOS.Name = "LabelDataBIOS"
        '
        'TextBoxVelocitàCPU
        '
        resources.ApplyResources(Me.TextBoxVelocitàCPU, "TextBoxVelocitàCPU")
        Me.TextBoxVelocitàCPU.Name = "TextBoxVelocitàCPU"
        '
        'LabelPasswordBIOS
        '
        Me.LabelPasswordBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPasswordBIOS, "LabelPasswordBIOS")
        Me.LabelPasswordBIOS.Name = "LabelPasswordBIOS"
        '
        'TextBoxPasswordBIOS
        '
        resources.ApplyResources(Me.TextBoxPasswordBIOS, "TextBoxPasswordBIOS")
        Me.TextBoxPasswordBIOS.Name = "TextBoxPasswordBIOS"
        '
        'TextBoxIndirizzoIPv4
        '
        resources.ApplyResources(Me.TextBoxIndirizzoIPv4, "TextBoxIndirizzoIPv4")
        Me.TextBoxIndirizzoIPv4.Name = "TextBoxIndirizzoIPv4"
        '
        'TabSLA
        '
        Me.TabSLA.Controls.Add(Me.ImageComboTipiCopertura)
        Me.TabSLA.Controls.Add(Me.ImageComboTipiPriorità)
        Me.TabSLA.Controls.Add(Me.LabelContratti)
        Me.TabSLA.Controls.Add(Me.ImageComboContratti)
        Me.TabSLA.Controls.Add(Me.LabelTipiPriorità)
        Me.TabSLA.Controls.Add(Me.PictureBoxGraficoNascostoVietato)
        Me.TabSLA.Controls.Add(Me.LabelTipiCopertura)
        Me.TabSLA.Controls.Add(Me.PictureBoxGraficoNascosto)
        Me.TabSLA.Controls.Add(Me.LabelMinutiResponse2)
        Me.TabSLA.Controls.Add(Me.PictureBoxGrafico)
        Me.TabSLA.Controls.Add(Me.LabelMinutiResponse1)
        Me.TabSLA.Controls.Add(Me.LabelTipoContratto)
        Me.TabSLA.Controls.Add(Me.LabelMinutiFix2)
        Me.TabSLA.Controls.Add(Me.LabelMinutiFix1)
        resources.ApplyResources(Me.TabSLA, "TabSLA")
        Me.TabSLA.Name = "TabSLA"
        Me.TabSLA.UseVisualStyleBackColor = True
        '
        'ImageComboTipiCopertura
        '
        resources.ApplyResources(Me.ImageComboTipiCopertura, "ImageComboTipiCopertura")
        Me.ImageComboTipiCopertura.Name = "ImageComboTipiCopertura"
        Me.ImageComboTipiCopertura.SelectedIndex = -1
        '
        'ImageComboTipiPriorità
        '
        resources.ApplyResources(Me.ImageComboTipiPriorità, "ImageComboTipiPriorità")
        Me.ImageComboTipiPriorità.Name = "ImageComboTipiPriorità"
        Me.ImageComboTipiPriorità.SelectedIndex = -1
        '
        'LabelContratti
        '
        Me.LabelContratti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelContratti, "LabelContratti")
        Me.LabelContratti.Name = "LabelContratti"
        '
        'ImageComboContratti
        '
        resources.ApplyResources(Me.ImageComboContratti, "ImageComboContratti")
        Me.ImageComboContratti.Name = "ImageComboContratti"
        Me.ImageComboContratti.SelectedIndex = -1
        '
        'LabelTipiPriorità
        '
        Me.LabelTipiPriorità.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiPriorità, "LabelTipiPriorità")
        Me.LabelTipiPriorità.Name = "LabelTipiPriorità"
        '
        'PictureBoxGraficoNascostoVietato
        '
        Me.PictureBoxGraficoNascostoVietato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGraficoNascostoVietato, "PictureBoxGraficoNascostoVietato")
        Me.PictureBoxGraficoNascostoVietato.Name = "PictureBoxGraficoNascostoVietato"
        Me.PictureBoxGraficoNascostoVietato.TabStop = False
        '
        'LabelTipiCopertura
        '
        Me.LabelTipiCopertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiCopertura, "LabelTipiCopertura")
        Me.LabelTipiCopertura.Name = "LabelTipiCopertura"
        '
        'PictureBoxGraficoNascosto
        '
        Me.PictureBoxGraficoNascosto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGraficoNascosto, "PictureBoxGraficoNascosto")
        Me.PictureBoxGraficoNascosto.Name = "PictureBoxGraficoNascosto"
        Me.PictureBoxGraficoNascosto.TabStop = False
        '
        'LabelMinutiResponse2
        '
        Me.LabelMinutiResponse2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiResponse2, "LabelMinutiResponse2")
        Me.LabelMinutiResponse2.Name = "LabelMinutiResponse2"
        '
        'PictureBoxGrafico
        '
        Me.PictureBoxGrafico.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGrafico, "PictureBoxGrafico")
        Me.PictureBoxGrafico.Name = "PictureBoxGrafico"
        Me.PictureBoxGrafico.TabStop = False
        '
        'LabelMinutiResponse1
        '
        Me.LabelMinutiResponse1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelMinutiResponse1, "LabelMinutiResponse1")
        Me.LabelMinutiResponse1.Name = "LabelMinutiResponse1"
        '
        'LabelTipoContratto
        '
        Me.LabelTipoContratto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelTipoContratto, "LabelTipoContratto")
        Me.LabelTipoContratto.ForeColor = System.Drawing.Color.Red
        Me.LabelTipoContratto.Name = "LabelTipoContratto"
        '
        'LabelMinutiFix2
        '
        Me.LabelMinutiFix2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiFix2, "LabelMinutiFix2")
        Me.LabelMinutiFix2.Name = "LabelMinutiFix2"
        '
        'LabelMinutiFix1
        '
        Me.LabelMinutiFix1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelMinutiFix1, "LabelMinutiFix1")
        Me.LabelMinutiFix1.Name = "LabelMinutiFix1"
        '
        'TabContabilità
        '
        Me.TabContabilità.Controls.Add(Me.GroupBoxProprietario)
        Me.TabContabilità.Controls.Add(Me.CalendarioPersonalizzatoDataBolla)
        Me.TabContabilità.Controls.Add(Me.ImageComboFornitori)
        Me.TabContabilità.Controls.Add(Me.LabelNumeroBolla)
        Me.TabContabilità.Controls.Add(Me.LabelDataBolla)
        Me.TabContabilità.Controls.Add(Me.TextBoxNumeroBolla)
        Me.TabContabilità.Controls.Add(Me.LabelFornitori)
        resources.ApplyResources(Me.TabContabilità, "TabContabilità")
        Me.TabContabilità.Name = "TabContabilità"
        Me.TabContabilità.UseVisualStyleBackColor = True
        '
        'GroupBoxProprietario
        '
        Me.GroupBoxProprietario.Controls.Add(Me.CheckBoxEreditaCentriCostoDaProprietario)
        Me.GroupBoxProprietario.Controls.Add(Me.LabelProprietario)
        Me.GroupBoxProprietario.Controls.Add(Me.ButtonSfogliaPostazioneProprietario)
        Me.GroupBoxProprietario.Controls.Add(Me.ImageComboProprietario)
        Me.GroupBoxProprietario.Controls.Add(Me.CheckBoxEreditaProprietarioDaPostazione)
        Me.GroupBoxProprietario.Controls.Add(Me.LabelCentriCosto)
        Me.GroupBoxProprietario.Controls.Add(Me.ImageComboCentriSubSubCosto)
        Me.GroupBoxProprietario.Controls.Add(Me.LabelCentriSubCosto)
        Me.GroupBoxProprietario.Controls.Add(Me.LabelCentriSubSubCosto)
        Me.GroupBoxProprietario.Controls.Add(Me.ImageComboCentriSubCosto)
        Me.GroupBoxProprietario.Controls.Add(Me.ImageComboCentriCosto)
        resources.ApplyResources(Me.GroupBoxProprietario, "GroupBoxProprietario")
        Me.GroupBoxProprietario.Name = "GroupBoxProprietario"
        Me.GroupBoxProprietario.TabStop = False
        '
        'CheckBoxEreditaCentriCostoDaProprietario
        '
        resources.ApplyResources(Me.CheckBoxEreditaCentriCostoDaProprietario, "CheckBoxEreditaCentriCostoDaProprietario")
        Me.CheckBoxEreditaCentriCostoDaProprietario.Name = "CheckBoxEreditaCentriCostoDaProprietario"
        Me.CheckBoxEreditaCentriCostoDaProprietario.UseVisualStyleBackColor = True
        '
        'LabelProprietario
        '
        Me.LabelProprietario.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelProprietario, "LabelProprietario")
        Me.LabelProprietario.Name = "LabelProprietario"
        '
        'ButtonSfogliaPostazioneProprietario
        '
        resources.ApplyResources(Me.ButtonSfogliaPostazioneProprietario, "ButtonSfogliaPostazioneProprietario")
        Me.ButtonSfogliaPostazioneProprietario.Name = "ButtonSfogliaPostazioneProprietario"
        Me.ButtonSfogliaPostazioneProprietario.UseVisualStyleBackColor = True
        '
        'ImageComboProprietario
        '
        resources.ApplyResources(Me.ImageComboProprietario, "ImageComboProprietario")
        Me.ImageComboProprietario.Name = "ImageComboProprietario"
        Me.ImageComboProprietario.SelectedIndex = -1
        '
        'CheckBoxEreditaProprietarioDaPostazione
        '
        resources.ApplyResources(Me.CheckBoxEreditaProprietarioDaPostazione, "CheckBoxEreditaProprietarioDaPostazione")
        Me.CheckBoxEreditaProprietarioDaPostazione.Name = "CheckBoxEreditaProprietarioDaPostazione"
        Me.CheckBoxEreditaProprietarioDaPostazione.UseVisualStyleBackColor = True
        '
        'LabelCentriCosto
        '
        Me.LabelCentriCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriCosto, "LabelCentriCosto")
        Me.LabelCentriCosto.Name = "LabelCentriCosto"
        '
        'ImageComboCentriSubSubCosto
        '
        resources.ApplyResources(Me.ImageComboCentriSubSubCosto, "ImageComboCentriSubSubCosto")
        Me.ImageComboCentriSubSubCosto.Name = "ImageComboCentriSubSubCosto"
        Me.ImageComboCentriSubSubCosto.SelectedIndex = -1
        '
        'LabelCentriSubCosto
        '
        Me.LabelCentriSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriSubCosto, "LabelCentriSubCosto")
        Me.LabelCentriSubCosto.Name = "LabelCentriSubCosto"
        '
        'LabelCentriSubSubCosto
        '
        Me.LabelCentriSubSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriSubSubCosto, "LabelCentriSubSubCosto")
        Me.LabelCentriSubSubCosto.Name = "LabelCentriSubSubCosto"
        '
        'ImageComboCentriSubCosto
        '
        resources.ApplyResources(Me.ImageComboCentriSubCosto, "ImageComboCentriSubCosto")
        Me.ImageComboCentriSubCosto.Name = "ImageComboCentriSubCosto"
        Me.ImageComboCentriSubCosto.SelectedIndex = -1
        '
        'ImageComboCentriCosto
        '
        resources.ApplyResources(Me.ImageComboCentriCosto, "ImageComboCentriCosto")
        Me.ImageComboCentriCosto.Name = "ImageComboCentriCosto"
        Me.ImageComboCentriCosto.SelectedIndex = -1
        '
        'CalendarioPersonalizzatoDataBolla
        '
        resources.ApplyResources(Me.CalendarioPersonalizzatoDataBolla, "CalendarioPersonalizzatoDataBolla")
        Me.CalendarioPersonalizzatoDataBolla.Name = "CalendarioPersonalizzatoDataBolla"
        Me.CalendarioPersonalizzatoDataBolla.ShowCheckBox = True
        '
        'ImageComboFornitori
        '
        resources.ApplyResources(Me.ImageComboFornitori, "ImageComboFornitori")
        Me.ImageComboFornitori.Name = "ImageComboFornitori"
        Me.ImageComboFornitori.SelectedIndex = -1
        '
        'LabelNumeroBolla
        '
        Me.LabelNumeroBolla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroBolla, "LabelNumeroBolla")
        Me.LabelNumeroBolla.Name = "LabelNumeroBolla"
        '
        'LabelDataBolla
        '
        Me.LabelDataBolla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataBolla, "LabelDataBolla")
        Me.LabelDataBolla.Name = "LabelDataBolla"
        '
        'TextBoxNumeroBolla
        '
        resources.ApplyResources(Me.TextBoxNumeroBolla, "TextBoxNumeroBolla")
        Me.TextBoxNumeroBolla.Name = "TextBoxNumeroBolla"
        '
        'LabelFornitori
        '
        Me.LabelFornitori.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFornitori, "LabelFornitori")
        Me.LabelFornitori.Name = "LabelFornitori"
        '
        'TabFonia
        '
        Me.TabFonia.Controls.Add(Me.GroupBoxSIM)
        Me.TabFonia.Controls.Add(Me.GroupBoxTelefono)
        resources.ApplyResources(Me.TabFonia, "TabFonia")
        Me.TabFonia.Name = "TabFonia"
        Me.TabFonia.UseVisualStyleBackColor = True
        '
        'GroupBoxSIM
        '
        Me.GroupBoxSIM.Controls.Add(Me.LabelPUK)
        Me.GroupBoxSIM.Controls.Add(Me.TextBoxPUK)
        Me.GroupBoxSIM.Controls.Add(Me.LabelMSISDN)
        Me.GroupBoxSIM.Controls.Add(Me.TextBoxMSISDN)
        resources.ApplyResources(Me.GroupBoxSIM, "GroupBoxSIM")
        Me.GroupBoxSIM.Name = "GroupBoxSIM"
        Me.GroupBoxSIM.TabStop = False
        '
        'LabelPUK
        '
        Me.LabelPUK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPUK, "LabelPUK")
        Me.LabelPUK.Name = "LabelPUK"
        '
        'TextBoxPUK
        '
        resources.ApplyResources(Me.TextBoxPUK, "TextBoxPUK")
        Me.TextBoxPUK.Name = "TextBoxPUK"
        '
        'LabelMSISDN
        '
        Me.LabelMSISDN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMSISDN, "LabelMSISDN")
        Me.LabelMSISDN.Name = "LabelMSISDN"
        '
        'TextBoxMSISDN
        '
        resources.ApplyResources(Me.TextBoxMSISDN, "TextBoxMSISDN")
        Me.TextBoxMSISDN.Name = "TextBoxMSISDN"
        '
        'GroupBoxTelefono
        '
        Me.GroupBoxTelefono.Controls.Add(Me.LabelIMEI)
        Me.GroupBoxTelefono.Controls.Add(Me.TextBoxIMEI)
        resources.ApplyResources(Me.GroupBoxTelefono, "GroupBoxTelefono")
        Me.GroupBoxTelefono.Name = "GroupBoxTelefono"
        Me.GroupBoxTelefono.TabStop = False
        '
        'LabelIMEI
        '
        Me.LabelIMEI.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIMEI, "LabelIMEI")
        Me.LabelIMEI.Name = "LabelIMEI"
        '
        'TextBoxIMEI
        '
        resources.ApplyResources(Me.TextBoxIMEI, "TextBoxIMEI")
        Me.TextBoxIMEI.Name = "TextBoxIMEI"
        '
        'TabFlag
        '
        Me.TabFlag.Controls.Add(Me.ImageComboTipiFlag3Hardware)
        Me.TabFlag.Controls.Add(Me.ImageComboTipiFlag2Hardware)
        Me.TabFlag.Controls.Add(Me.ImageComboTipiFlag1Hardware)
        Me.TabFlag.Controls.Add(Me.LabelFlag3Hardware)
        Me.TabFlag.Controls.Add(Me.LabelFlag2Hardware)
        Me.TabFlag.Controls.Add(Me.TextBoxNoteFlag1Hardware)
        Me.TabFlag.Controls.Add(Me.LabelFlag1Hardware)
        Me.TabFlag.Controls.Add(Me.TextBoxNoteFlag3Hardware)
        Me.TabFlag.Controls.Add(Me.TextBoxNoteFlag2Hardware)
        resources.ApplyResources(Me.TabFlag, "TabFlag")
        Me.TabFlag.Name = "TabFlag"
        Me.TabFlag.UseVisualStyleBackColor = True
        '
        'ImageComboTipiFlag3Hardware
        '
        resources.ApplyResources(Me.ImageComboTipiFlag3Hardware, "ImageComboTipiFlag3Hardware")
        Me.ImageComboTipiFlag3Hardware.Name = "ImageComboTipiFlag3Hardware"
        Me.ImageComboTipiFlag3Hardware.SelectedIndex = -1
        '
        'ImageComboTipiFlag2Hardware
        '
        resources.ApplyResources(Me.ImageComboTipiFlag2Hardware, "ImageComboTipiFlag2Hardware")
        Me.ImageComboTipiFlag2Hardware.Name = "ImageComboTipiFlag2Hardware"
        Me.ImageComboTipiFlag2Hardware.SelectedIndex = -1
        '
        'ImageComboTipiFlag1Hardware
        '
        resources.ApplyResources(Me.ImageComboTipiFlag1Hardware, "ImageComboTipiFlag1Hardware")
        Me.ImageComboTipiFlag1Hardware.Name = "ImageComboTipiFlag1Hardware"
        Me.ImageComboTipiFlag1Hardware.SelectedIndex = -1
        '
        'LabelFlag3Hardware
        '
        Me.LabelFlag3Hardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag3Hardware, "LabelFlag3Hardware")
        Me.LabelFlag3Hardware.Name = "LabelFlag3Hardware"
        '
        'LabelFlag2Hardware
        '
        Me.LabelFlag2Hardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag2Hardware, "LabelFlag2Hardware")
        Me.LabelFlag2Hardware.Name = "LabelFlag2Hardware"
        '
        'TextBoxNoteFlag1Hardware
        '
        resources.ApplyResources(Me.TextBoxNoteFlag1Hardware, "TextBoxNoteFlag1Hardware")
        Me.TextBoxNoteFlag1Hardware.Name = "TextBoxNoteFlag1Hardware"
        '
        'LabelFlag1Hardware
        '
        Me.LabelFlag1Hardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag1Hardware, "LabelFlag1Hardware")
        Me.LabelFlag1Hardware.Name = "LabelFlag1Hardware"
        '
        'TextBoxNoteFlag3Hardware
        '
        resources.ApplyResources(Me.TextBoxNoteFlag3Hardware, "TextBoxNoteFlag3Hardware")
        Me.TextBoxNoteFlag3Hardware.Name = "TextBoxNoteFlag3Hardware"
        '
        'TextBoxNoteFlag2Hardware
        '
        resources.ApplyResources(Me.TextBoxNoteFlag2Hardware, "TextBoxNoteFlag2Hardware")
        Me.TextBoxNoteFlag2Hardware.Name = "TextBoxNoteFlag2Hardware"
        '
        'LabelNumeroOggettiDaCreare
        '
        Me.LabelNumeroOggettiDaCreare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroOggettiDaCreare, "LabelNumeroOggettiDaCreare")
        Me.LabelNumeroOggettiDaCreare.Name = "LabelNumeroOggettiDaCreare"
        '
        'LabelDescrizioneHardware
        '
        Me.LabelDescrizioneHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneHardware, "LabelDescrizioneHardware")
        Me.LabelDescrizioneHardware.Name = "LabelDescrizioneHardware"
        '
        'CreaHardwareMultiplo302
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UpDownNumeroOggettiDaCreare)
        Me.Controls.Add(Me.TextBoxDescrizioneHardware)
        Me.Controls.Add(Me.TabControlHardware)
        Me.Controls.Add(Me.LabelNumeroOggettiDaCreare)
        Me.Controls.Add(Me.LabelDescrizioneHardware)
        Me.Name = "CreaHardwareMultiplo302"
        CType(Me.UpDownNumeroOggettiDaCreare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlHardware.ResumeLayout(False)
        Me.TabModello.ResumeLayout(False)
        Me.TabModello.PerformLayout()
        Me.TabDocumenti.ResumeLayout(False)
        Me.TabDocumenti.PerformLayout()
        Me.TabAssistenza.ResumeLayout(False)
        Me.TabAssistenza.PerformLayout()
        Me.TabGenerale.ResumeLayout(False)
        Me.GroupBoxAggiornamentoMACAddress.ResumeLayout(False)
        Me.GroupBoxAggiornamentoMACAddress.PerformLayout()
        Me.GroupBoxAggiornamentoNetBIOS.ResumeLayout(False)
        Me.GroupBoxAggiornamentoNetBIOS.PerformLayout()
        Me.TabDatiTecnici.ResumeLayout(False)
        Me.TabDatiTecnici.PerformLayout()
        Me.TabSLA.ResumeLayout(False)
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabContabilità.ResumeLayout(False)
        Me.TabContabilità.PerformLayout()
        Me.GroupBoxProprietario.ResumeLayout(False)
        Me.GroupBoxProprietario.PerformLayout()
        Me.TabFonia.ResumeLayout(False)
        Me.GroupBoxSIM.ResumeLayout(False)
        Me.GroupBoxSIM.PerformLayout()
        Me.GroupBoxTelefono.ResumeLayout(False)
        Me.GroupBoxTelefono.PerformLayout()
        Me.TabFlag.ResumeLayout(False)
        Me.TabFlag.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
