Partial Class CreaHardwareMultiplo250
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
     Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreaHardwareMultiplo250))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.UpDownNumeroOggettiDaCreare = New System.Windows.Forms.NumericUpDown()
        Me.TextBoxDescrizioneHardware = New System.Windows.Forms.TextBox()
        Me.TabControlHardware = New System.Windows.Forms.TabControl()
        Me.TabModello = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LabelDocumentiModello = New System.Windows.Forms.Label()
        Me.ElencoDocumentiModelloHardware = New LanleRix.Forms.ElencoDocumenti()
        Me.ImageComboModelliHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboProduttoriHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipiHardware = New System.Windows.Forms.Label()
        Me.TabDocumenti = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.TextBoxNote = New System.Windows.Forms.TextBox()
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.TabAssistenza = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxMatricola = New System.Windows.Forms.TextBox()
        Me.TextBoxSerialNumber = New System.Windows.Forms.TextBox()
        Me.TextBoxDurataGaranziaMesi = New System.Windows.Forms.TextBox()
        Me.CheckBoxAttivaAssistenzaHardware = New System.Windows.Forms.CheckBox()
        Me.LabelGaranzia = New System.Windows.Forms.Label()
        Me.LabelDataDecorrenzaGaranzia = New System.Windows.Forms.Label()
        Me.LabelDurataGaranziaMesi = New System.Windows.Forms.Label()
        Me.LabelSerialNumber = New System.Windows.Forms.Label()
        Me.LabelMatricola = New System.Windows.Forms.Label()
        Me.LabelGruppiSupporto = New System.Windows.Forms.Label()
        Me.TabGenerale = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxAggiornamentoMACAddress = New System.Windows.Forms.GroupBox()
        Me.LabelIndirizzoMAC = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoMAC = New System.Windows.Forms.TextBox()
        Me.GroupBoxAggiornamentoNetBIOS = New System.Windows.Forms.GroupBox()
        Me.TextBoxNomeNetBIOS = New System.Windows.Forms.TextBox()
        Me.LabelNomeNetBIOS = New System.Windows.Forms.Label()
        Me.TextBoxDominioWorkgroup = New System.Windows.Forms.TextBox()
        Me.LabelDominioWorkgroup = New System.Windows.Forms.Label()
        Me.CheckBoxAttivaAggiornamentoAutomatico = New System.Windows.Forms.CheckBox()
        Me.TabDatiTecnici = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CalendarioPersonalizzatoDataBIOS = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.TextBoxVersioneBIOS = New System.Windows.Forms.TextBox()
        Me.LabelVersioneBIOS = New System.Windows.Forms.Label()
        Me.TextBoxRAM = New System.Windows.Forms.TextBox()
        Me.LabelRAM = New System.Windows.Forms.Label()
        Me.TextBoxNumeroCPU = New System.Windows.Forms.TextBox()
        Me.LabelVelocitàCPU = New System.Windows.Forms.Label()
        Me.TextBoxTipoCPU = New System.Windows.Forms.TextBox()
        Me.LabelTipoCPU = New System.Windows.Forms.Label()
        Me.TextBoxVelocitàCPU = New System.Windows.Forms.TextBox()
        Me.LabelNumeroCPU = New System.Windows.Forms.Label()
        Me.LabelIndirizzoIPv4 = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoIP = New System.Windows.Forms.TextBox()
        Me.TextBoxPasswordBIOS = New System.Windows.Forms.TextBox()
        Me.LabelPasswordBIOS = New System.Windows.Forms.Label()
        Me.LabelDataBIOS = New System.Windows.Forms.Label()
        Me.TextBoxLinguaSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.LabelLinguaSistemaOperativo = New System.Windows.Forms.Label()
        Me.TextBoxServicePackSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.LabelServicePackSistemaOperativo = New System.Windows.Forms.Label()
        Me.TextBoxVersioneSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.LabelVersioneSistemaOperativo = New System.Windows.Forms.Label()
        Me.TextBoxNomeSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.LabelNomeSistemaOperativo = New System.Windows.Forms.Label()
        Me.TabSLA = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.ImageComboTipiCopertura = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiPriorità = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboContratti = New LanleRix.ImageControls.ImageComboBox()
        Me.PictureBoxGraficoNascostoVietato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxGraficoNascosto = New System.Windows.Forms.PictureBox()
        Me.PictureBoxGrafico = New System.Windows.Forms.PictureBox()
        Me.LabelTipoContratto = New System.Windows.Forms.Label()
        Me.LabelMinutiFix1 = New System.Windows.Forms.Label()
        Me.LabelMinutiFix2 = New System.Windows.Forms.Label()
        Me.LabelMinutiResponse1 = New System.Windows.Forms.Label()
        Me.LabelMinutiResponse2 = New System.Windows.Forms.Label()
        Me.LabelTipiCopertura = New System.Windows.Forms.Label()
        Me.LabelTipiPriorità = New System.Windows.Forms.Label()
        Me.LabelContratti = New System.Windows.Forms.Label()
        Me.TabContabilità = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CalendarioPersonalizzatoDataBolla = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.ImageComboFornitori = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboCentriSubSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboCentriSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboCentriCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelCentriSubSubCosto = New System.Windows.Forms.Label()
        Me.LabelCentriSubCosto = New System.Windows.Forms.Label()
        Me.LabelCentriCosto = New System.Windows.Forms.Label()
        Me.LabelFornitori = New System.Windows.Forms.Label()
        Me.TextBoxNumeroBolla = New System.Windows.Forms.TextBox()
        Me.LabelDataBolla = New System.Windows.Forms.Label()
        Me.LabelNumeroBolla = New System.Windows.Forms.Label()
        Me.LabelNumeroOggettiDaCreare = New System.Windows.Forms.Label()
        Me.LabelDescrizioneHardware = New System.Windows.Forms.Label()
        CType(Me.UpDownNumeroOggettiDaCreare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlHardware.SuspendLayout()
        Me.TabModello.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabDocumenti.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.TabAssistenza.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabGenerale.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxAggiornamentoMACAddress.SuspendLayout()
        Me.GroupBoxAggiornamentoNetBIOS.SuspendLayout()
        Me.TabDatiTecnici.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabSLA.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabContabilità.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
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
        resources.ApplyResources(Me.TabControlHardware, "TabControlHardware")
        Me.TabControlHardware.Name = "TabControlHardware"
        Me.TabControlHardware.SelectedIndex = 0
        '
        'TabModello
        '
        Me.TabModello.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.TabModello, "TabModello")
        Me.TabModello.Name = "TabModello"
        Me.TabModello.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LabelDocumentiModello)
        Me.GroupBox3.Controls.Add(Me.ElencoDocumentiModelloHardware)
        Me.GroupBox3.Controls.Add(Me.ImageComboModelliHardware)
        Me.GroupBox3.Controls.Add(Me.ImageComboProduttoriHardware)
        Me.GroupBox3.Controls.Add(Me.ImageComboTipiHardware)
        Me.GroupBox3.Controls.Add(Me.LabelTipiHardware)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'LabelDocumentiModello
        '
        Me.LabelDocumentiModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDocumentiModello, "LabelDocumentiModello")
        Me.LabelDocumentiModello.Name = "LabelDocumentiModello"
        '
        'ElencoDocumentiModelloHardware
        '
        Me.ElencoDocumentiModelloHardware.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.ElencoDocumentiModelloHardware, "ElencoDocumentiModelloHardware")
        Me.ElencoDocumentiModelloHardware.Name = "ElencoDocumentiModelloHardware"
        '
        'ImageComboModelliHardware
        '
        resources.ApplyResources(Me.ImageComboModelliHardware, "ImageComboModelliHardware")
        Me.ImageComboModelliHardware.Name = "ImageComboModelliHardware"
        Me.ImageComboModelliHardware.SelectedIndex = -1
        '
        'ImageComboProduttoriHardware
        '
        resources.ApplyResources(Me.ImageComboProduttoriHardware, "ImageComboProduttoriHardware")
        Me.ImageComboProduttoriHardware.Name = "ImageComboProduttoriHardware"
        Me.ImageComboProduttoriHardware.SelectedIndex = -1
        '
        'ImageComboTipiHardware
        '
        resources.ApplyResources(Me.ImageComboTipiHardware, "ImageComboTipiHardware")
        Me.ImageComboTipiHardware.Name = "ImageComboTipiHardware"
        Me.ImageComboTipiHardware.SelectedIndex = -1
        '
        'LabelTipiHardware
        '
        Me.LabelTipiHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiHardware, "LabelTipiHardware")
        Me.LabelTipiHardware.Name = "LabelTipiHardware"
        '
        'TabDocumenti
        '
        Me.TabDocumenti.Controls.Add(Me.GroupBox10)
        resources.ApplyResources(Me.TabDocumenti, "TabDocumenti")
        Me.TabDocumenti.Name = "TabDocumenti"
        Me.TabDocumenti.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.TextBoxNote)
        Me.GroupBox10.Controls.Add(Me.LabelNote)
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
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
        Me.TabAssistenza.Controls.Add(Me.GroupBox8)
        resources.ApplyResources(Me.TabAssistenza, "TabAssistenza")
        Me.TabAssistenza.Name = "TabAssistenza"
        Me.TabAssistenza.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia)
        Me.GroupBox8.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.GroupBox8.Controls.Add(Me.TextBoxMatricola)
        Me.GroupBox8.Controls.Add(Me.TextBoxSerialNumber)
        Me.GroupBox8.Controls.Add(Me.TextBoxDurataGaranziaMesi)
        Me.GroupBox8.Controls.Add(Me.CheckBoxAttivaAssistenzaHardware)
        Me.GroupBox8.Controls.Add(Me.LabelGaranzia)
        Me.GroupBox8.Controls.Add(Me.LabelDataDecorrenzaGaranzia)
        Me.GroupBox8.Controls.Add(Me.LabelDurataGaranziaMesi)
        Me.GroupBox8.Controls.Add(Me.LabelSerialNumber)
        Me.GroupBox8.Controls.Add(Me.LabelMatricola)
        Me.GroupBox8.Controls.Add(Me.LabelGruppiSupporto)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'CalendarioPersonalizzatoDataDecorrenzaGaranzia
        '
        resources.ApplyResources(Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia, "CalendarioPersonalizzatoDataDecorrenzaGaranzia")
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.Name = "CalendarioPersonalizzatoDataDecorrenzaGaranzia"
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.ShowCheckBox = True
        '
        'ImageComboGruppiSupporto
        '
        resources.ApplyResources(Me.ImageComboGruppiSupporto, "ImageComboGruppiSupporto")
        Me.ImageComboGruppiSupporto.Name = "ImageComboGruppiSupporto"
        Me.ImageComboGruppiSupporto.SelectedIndex = -1
        '
        'TextBoxMatricola
        '
        resources.ApplyResources(Me.TextBoxMatricola, "TextBoxMatricola")
        Me.TextBoxMatricola.Name = "TextBoxMatricola"
        '
        'TextBoxSerialNumber
        '
        resources.ApplyResources(Me.TextBoxSerialNumber, "TextBoxSerialNumber")
        Me.TextBoxSerialNumber.Name = "TextBoxSerialNumber"
        '
        'TextBoxDurataGaranziaMesi
        '
        resources.ApplyResources(Me.TextBoxDurataGaranziaMesi, "TextBoxDurataGaranziaMesi")
        Me.TextBoxDurataGaranziaMesi.Name = "TextBoxDurataGaranziaMesi"
        '
        'CheckBoxAttivaAssistenzaHardware
        '
        Me.CheckBoxAttivaAssistenzaHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxAttivaAssistenzaHardware, "CheckBoxAttivaAssistenzaHardware")
        Me.CheckBoxAttivaAssistenzaHardware.Name = "CheckBoxAttivaAssistenzaHardware"
        Me.CheckBoxAttivaAssistenzaHardware.UseVisualStyleBackColor = False
        '
        'LabelGaranzia
        '
        Me.LabelGaranzia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelGaranzia, "LabelGaranzia")
        Me.LabelGaranzia.ForeColor = System.Drawing.Color.Red
        Me.LabelGaranzia.Name = "LabelGaranzia"
        '
        'LabelDataDecorrenzaGaranzia
        '
        Me.LabelDataDecorrenzaGaranzia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataDecorrenzaGaranzia, "LabelDataDecorrenzaGaranzia")
        Me.LabelDataDecorrenzaGaranzia.Name = "LabelDataDecorrenzaGaranzia"
        '
        'LabelDurataGaranziaMesi
        '
        Me.LabelDurataGaranziaMesi.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDurataGaranziaMesi, "LabelDurataGaranziaMesi")
        Me.LabelDurataGaranziaMesi.Name = "LabelDurataGaranziaMesi"
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSerialNumber, "LabelSerialNumber")
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        '
        'LabelMatricola
        '
        Me.LabelMatricola.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMatricola, "LabelMatricola")
        Me.LabelMatricola.Name = "LabelMatricola"
        '
        'LabelGruppiSupporto
        '
        Me.LabelGruppiSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelGruppiSupporto, "LabelGruppiSupporto")
        Me.LabelGruppiSupporto.Name = "LabelGruppiSupporto"
        '
        'TabGenerale
        '
        Me.TabGenerale.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.TabGenerale, "TabGenerale")
        Me.TabGenerale.Name = "TabGenerale"
        Me.TabGenerale.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBoxAggiornamentoMACAddress)
        Me.GroupBox2.Controls.Add(Me.GroupBoxAggiornamentoNetBIOS)
        Me.GroupBox2.Controls.Add(Me.CheckBoxAttivaAggiornamentoAutomatico)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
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
        Me.TabDatiTecnici.Controls.Add(Me.GroupBox4)
        resources.ApplyResources(Me.TabDatiTecnici, "TabDatiTecnici")
        Me.TabDatiTecnici.Name = "TabDatiTecnici"
        Me.TabDatiTecnici.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CalendarioPersonalizzatoDataBIOS)
        Me.GroupBox4.Controls.Add(Me.TextBoxVersioneBIOS)
        Me.GroupBox4.Controls.Add(Me.LabelVersioneBIOS)
        Me.GroupBox4.Controls.Add(Me.TextBoxRAM)
        Me.GroupBox4.Controls.Add(Me.LabelRAM)
        Me.GroupBox4.Controls.Add(Me.TextBoxNumeroCPU)
        Me.GroupBox4.Controls.Add(Me.LabelVelocitàCPU)
        Me.GroupBox4.Controls.Add(Me.TextBoxTipoCPU)
        Me.GroupBox4.Controls.Add(Me.LabelTipoCPU)
        Me.GroupBox4.Controls.Add(Me.TextBoxVelocitàCPU)
        Me.GroupBox4.Controls.Add(Me.LabelNumeroCPU)
        Me.GroupBox4.Controls.Add(Me.LabelIndirizzoIPv4)
        Me.GroupBox4.Controls.Add(Me.TextBoxIndirizzoIP)
        Me.GroupBox4.Controls.Add(Me.TextBoxPasswordBIOS)
        Me.GroupBox4.Controls.Add(Me.LabelPasswordBIOS)
        Me.GroupBox4.Controls.Add(Me.LabelDataBIOS)
        Me.GroupBox4.Controls.Add(Me.TextBoxLinguaSistemaOperativo)
        Me.GroupBox4.Controls.Add(Me.LabelLinguaSistemaOperativo)
        Me.GroupBox4.Controls.Add(Me.TextBoxServicePackSistemaOperativo)
        Me.GroupBox4.Controls.Add(Me.LabelServicePackSistemaOperativo)
        Me.GroupBox4.Controls.Add(Me.TextBoxVersioneSistemaOperativo)
        Me.GroupBox4.Controls.Add(Me.LabelVersioneSistemaOperativo)
        Me.GroupBox4.Controls.Add(Me.TextBoxNomeSistemaOperativo)
        Me.GroupBox4.Controls.Add(Me.LabelNomeSistemaOperativo)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'CalendarioPersonalizzatoDataBIOS
        '
        resources.ApplyResources(Me.CalendarioPersonalizzatoDataBIOS, "CalendarioPersonalizzatoDataBIOS")
        Me.CalendarioPersonalizzatoDataBIOS.Name = "CalendarioPersonalizzatoDataBIOS"
        Me.CalendarioPersonalizzatoDataBIOS.ShowCheckBox = True
        '
        'TextBoxVersioneBIOS
        '
        resources.ApplyResources(Me.TextBoxVersioneBIOS, "TextBoxVersioneBIOS")
        Me.TextBoxVersioneBIOS.Name = "TextBoxVersioneBIOS"
        '
        'LabelVersioneBIOS
        '
        Me.LabelVersioneBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVersioneBIOS, "LabelVersioneBIOS")
        Me.LabelVersioneBIOS.Name = "LabelVersioneBIOS"
        '
        'TextBoxRAM
        '
        resources.ApplyResources(Me.TextBoxRAM, "TextBoxRAM")
        Me.TextBoxRAM.Name = "TextBoxRAM"
        '
        'LabelRAM
        '
        Me.LabelRAM.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelRAM, "LabelRAM")
        Me.LabelRAM.Name = "LabelRAM"
        '
        'TextBoxNumeroCPU
        '
        resources.ApplyResources(Me.TextBoxNumeroCPU, "TextBoxNumeroCPU")
        Me.TextBoxNumeroCPU.Name = "TextBoxNumeroCPU"
        '
        'LabelVelocitàCPU
        '
        Me.LabelVelocitàCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVelocitàCPU, "LabelVelocitàCPU")
        Me.LabelVelocitàCPU.Name = "LabelVelocitàCPU"
        '
        'TextBoxTipoCPU
        '
        resources.ApplyResources(Me.TextBoxTipoCPU, "TextBoxTipoCPU")
        Me.TextBoxTipoCPU.Name = "TextBoxTipoCPU"
        '
        'LabelTipoCPU
        '
        Me.LabelTipoCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoCPU, "LabelTipoCPU")
        Me.LabelTipoCPU.Name = "LabelTipoCPU"
        '
        'TextBoxVelocitàCPU
        '
        resources.ApplyResources(Me.TextBoxVelocitàCPU, "TextBoxVelocitàCPU")
        Me.TextBoxVelocitàCPU.Name = "TextBoxVelocitàCPU"
        '
        'LabelNumeroCPU
        '
        Me.LabelNumeroCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroCPU, "LabelNumeroCPU")
        Me.LabelNumeroCPU.Name = "LabelNumeroCPU"
        '
        'LabelIndirizzoIPv4
        '
        Me.LabelIndirizzoIPv4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoIPv4, "LabelIndirizzoIPv4")
        Me.LabelIndirizzoIPv4.Name = "LabelIndirizzoIPv4"
        '
        'TextBoxIndirizzoIP
        '
        resources.ApplyResources(Me.TextBoxIndirizzoIP, "TextBoxIndirizzoIP")
        Me.TextBoxIndirizzoIP.Name = "TextBoxIndirizzoIP"
        '
        'TextBoxPasswordBIOS
        '
        resources.ApplyResources(Me.TextBoxPasswordBIOS, "TextBoxPasswordBIOS")
        Me.TextBoxPasswordBIOS.Name = "TextBoxPasswordBIOS"
        '
        'LabelPasswordBIOS
        '
        Me.LabelPasswordBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPasswordBIOS, "LabelPasswordBIOS")
        Me.LabelPasswordBIOS.Name = "LabelPasswordBIOS"
        '
        'LabelDataBIOS
        '
        Me.LabelDataBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataBIOS, "LabelDataBIOS")
        Me.LabelDataBIOS.Name = "LabelDataBIOS"
        '
        'TextBoxLinguaSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxLinguaSistemaOperativo, "TextBoxLinguaSistemaOperativo")
        Me.TextBoxLinguaSistemaOperativo.Name = "TextBoxLinguaSistemaOperativo"
        '
        'LabelLinguaSistemaOperativo
        '
        Me.LabelLinguaSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLinguaSistemaOperativo, "LabelLinguaSistemaOperativo")
        Me.LabelLinguaSistemaOperativo.Name = "LabelLinguaSistemaOperativo"
        '
        'TextBoxServicePackSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxServicePackSistemaOperativo, "TextBoxServicePackSistemaOperativo")
        Me.TextBoxServicePackSistemaOperativo.Name = "TextBoxServicePackSistemaOperativo"
        '
        'LabelServicePackSistemaOperativo
        '
        Me.LabelServicePackSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelServicePackSistemaOperativo, "LabelServicePackSistemaOperativo")
        Me.LabelServicePackSistemaOperativo.Name = "LabelServicePackSistemaOperativo"
        '
        'TextBoxVersioneSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxVersioneSistemaOperativo, "TextBoxVersioneSistemaOperativo")
        Me.TextBoxVersioneSistemaOperativo.Name = "TextBoxVersioneSistemaOperativo"
        '
        'LabelVersioneSistemaOperativo
        '
        Me.LabelVersioneSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVersioneSistemaOperativo, "LabelVersioneSistemaOperativo")
        Me.LabelVersioneSistemaOperativo.Name = "LabelVersioneSistemaOperativo"
        '
        'TextBoxNomeSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxNomeSistemaOperativo, "TextBoxNomeSistemaOperativo")
        Me.TextBoxNomeSistemaOperativo.Name = "TextBoxNomeSistemaOperativo"
        '
        'LabelNomeSistemaOperativo
        '
        Me.LabelNomeSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeSistemaOperativo, "LabelNomeSistemaOperativo")
        Me.LabelNomeSistemaOperativo.Name = "LabelNomeSistemaOperativo"
        '
        'TabSLA
        '
        Me.TabSLA.Controls.Add(Me.GroupBox9)
        resources.ApplyResources(Me.TabSLA, "TabSLA")
        Me.TabSLA.Name = "TabSLA"
        Me.TabSLA.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.ImageComboTipiCopertura)
        Me.GroupBox9.Controls.Add(Me.ImageComboTipiPriorità)
        Me.GroupBox9.Controls.Add(Me.ImageComboContratti)
        Me.GroupBox9.Controls.Add(Me.PictureBoxGraficoNascostoVietato)
        Me.GroupBox9.Controls.Add(Me.PictureBoxGraficoNascosto)
        Me.GroupBox9.Controls.Add(Me.PictureBoxGrafico)
        Me.GroupBox9.Controls.Add(Me.LabelTipoContratto)
        Me.GroupBox9.Controls.Add(Me.LabelMinutiFix1)
        Me.GroupBox9.Controls.Add(Me.LabelMinutiFix2)
        Me.GroupBox9.Controls.Add(Me.LabelMinutiResponse1)
        Me.GroupBox9.Controls.Add(Me.LabelMinutiResponse2)
        Me.GroupBox9.Controls.Add(Me.LabelTipiCopertura)
        Me.GroupBox9.Controls.Add(Me.LabelTipiPriorità)
        Me.GroupBox9.Controls.Add(Me.LabelContratti)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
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
        'ImageComboContratti
        '
        resources.ApplyResources(Me.ImageComboContratti, "ImageComboContratti")
        Me.ImageComboContratti.Name = "ImageComboContratti"
        Me.ImageComboContratti.SelectedIndex = -1
        '
        'PictureBoxGraficoNascostoVietato
        '
        Me.PictureBoxGraficoNascostoVietato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGraficoNascostoVietato, "PictureBoxGraficoNascostoVietato")
        Me.PictureBoxGraficoNascostoVietato.Name = "PictureBoxGraficoNascostoVietato"
        Me.PictureBoxGraficoNascostoVietato.TabStop = False
        '
        'PictureBoxGraficoNascosto
        '
        Me.PictureBoxGraficoNascosto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGraficoNascosto, "PictureBoxGraficoNascosto")
        Me.PictureBoxGraficoNascosto.Name = "PictureBoxGraficoNascosto"
        Me.PictureBoxGraficoNascosto.TabStop = False
        '
        'PictureBoxGrafico
        '
        Me.PictureBoxGrafico.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGrafico, "PictureBoxGrafico")
        Me.PictureBoxGrafico.Name = "PictureBoxGrafico"
        Me.PictureBoxGrafico.TabStop = False
        '
        'LabelTipoContratto
        '
        Me.LabelTipoContratto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelTipoContratto, "LabelTipoContratto")
        Me.LabelTipoContratto.ForeColor = System.Drawing.Color.Red
        Me.LabelTipoContratto.Name = "LabelTipoContratto"
        '
        'LabelMinutiFix1
        '
        Me.LabelMinutiFix1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelMinutiFix1, "LabelMinutiFix1")
        Me.LabelMinutiFix1.Name = "LabelMinutiFix1"
        '
        'LabelMinutiFix2
        '
        Me.LabelMinutiFix2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiFix2, "LabelMinutiFix2")
        Me.LabelMinutiFix2.Name = "LabelMinutiFix2"
        '
        'LabelMinutiResponse1
        '
        Me.LabelMinutiResponse1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelMinutiResponse1, "LabelMinutiResponse1")
        Me.LabelMinutiResponse1.Name = "LabelMinutiResponse1"
        '
        'LabelMinutiResponse2
        '
        Me.LabelMinutiResponse2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiResponse2, "LabelMinutiResponse2")
        Me.LabelMinutiResponse2.Name = "LabelMinutiResponse2"
        '
        'LabelTipiCopertura
        '
        Me.LabelTipiCopertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiCopertura, "LabelTipiCopertura")
        Me.LabelTipiCopertura.Name = "LabelTipiCopertura"
        '
        'LabelTipiPriorità
        '
        Me.LabelTipiPriorità.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiPriorità, "LabelTipiPriorità")
        Me.LabelTipiPriorità.Name = "LabelTipiPriorità"
        '
        'LabelContratti
        '
        Me.LabelContratti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelContratti, "LabelContratti")
        Me.LabelContratti.Name = "LabelContratti"
        '
        'TabContabilità
        '
        Me.TabContabilità.Controls.Add(Me.GroupBox7)
        resources.ApplyResources(Me.TabContabilità, "TabContabilità")
        Me.TabContabilità.Name = "TabContabilità"
        Me.TabContabilità.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CalendarioPersonalizzatoDataBolla)
        Me.GroupBox7.Controls.Add(Me.ImageComboFornitori)
        Me.GroupBox7.Controls.Add(Me.ImageComboCentriSubSubCosto)
        Me.GroupBox7.Controls.Add(Me.ImageComboCentriSubCosto)
        Me.GroupBox7.Controls.Add(Me.ImageComboCentriCosto)
        Me.GroupBox7.Controls.Add(Me.LabelCentriSubSubCosto)
        Me.GroupBox7.Controls.Add(Me.LabelCentriSubCosto)
        Me.GroupBox7.Controls.Add(Me.LabelCentriCosto)
        Me.GroupBox7.Controls.Add(Me.LabelFornitori)
        Me.GroupBox7.Controls.Add(Me.TextBoxNumeroBolla)
        Me.GroupBox7.Controls.Add(Me.LabelDataBolla)
        Me.GroupBox7.Controls.Add(Me.LabelNumeroBolla)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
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
        'ImageComboCentriSubSubCosto
        '
        resources.ApplyResources(Me.ImageComboCentriSubSubCosto, "ImageComboCentriSubSubCosto")
        Me.ImageComboCentriSubSubCosto.Name = "ImageComboCentriSubSubCosto"
        Me.ImageComboCentriSubSubCosto.SelectedIndex = -1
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
        'LabelCentriSubSubCosto
        '
        Me.LabelCentriSubSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriSubSubCosto, "LabelCentriSubSubCosto")
        Me.LabelCentriSubSubCosto.Name = "LabelCentriSubSubCosto"
        '
        'LabelCentriSubCosto
        '
        Me.LabelCentriSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriSubCosto, "LabelCentriSubCosto")
        Me.LabelCentriSubCosto.Name = "LabelCentriSubCosto"
        '
        'LabelCentriCosto
        '
        Me.LabelCentriCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriCosto, "LabelCentriCosto")
        Me.LabelCentriCosto.Name = "LabelCentriCosto"
        '
        'LabelFornitori
        '
        Me.LabelFornitori.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFornitori, "LabelFornitori")
        Me.LabelFornitori.Name = "LabelFornitori"
        '
        'TextBoxNumeroBolla
        '
        resources.ApplyResources(Me.TextBoxNumeroBolla, "TextBoxNumeroBolla")
        Me.TextBoxNumeroBolla.Name = "TextBoxNumeroBolla"
        '
        'LabelDataBolla
        '
        Me.LabelDataBolla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataBolla, "LabelDataBolla")
        Me.LabelDataBolla.Name = "LabelDataBolla"
        '
        'LabelNumeroBolla
        '
        Me.LabelNumeroBolla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroBolla, "LabelNumeroBolla")
        Me.LabelNumeroBolla.Name = "LabelNumeroBolla"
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
        'CreaHardwareMultiplo250
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UpDownNumeroOggettiDaCreare)
        Me.Controls.Add(Me.TextBoxDescrizioneHardware)
        Me.Controls.Add(Me.TabControlHardware)
        Me.Controls.Add(Me.LabelNumeroOggettiDaCreare)
        Me.Controls.Add(Me.LabelDescrizioneHardware)
        Me.Name = "CreaHardwareMultiplo250"
        CType(Me.UpDownNumeroOggettiDaCreare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlHardware.ResumeLayout(False)
        Me.TabModello.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabDocumenti.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.TabAssistenza.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabGenerale.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBoxAggiornamentoMACAddress.ResumeLayout(False)
        Me.GroupBoxAggiornamentoMACAddress.PerformLayout()
        Me.GroupBoxAggiornamentoNetBIOS.ResumeLayout(False)
        Me.GroupBoxAggiornamentoNetBIOS.PerformLayout()
        Me.TabDatiTecnici.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabSLA.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabContabilità.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
