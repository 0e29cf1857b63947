Partial Class ControlloOggettoHardware250
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloOggettoHardware250))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListBottoniGrossi = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTipBottoni = New System.Windows.Forms.ToolTip(Me.components)
        Me.TextBoxDescrizioneHardware = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneHardware = New System.Windows.Forms.Label()
        Me.TabControlHardware = New System.Windows.Forms.TabControl()
        Me.TabModello = New System.Windows.Forms.TabPage()
        Me.LabelDocumentiModello = New System.Windows.Forms.Label()
        Me.ElencoDocumentiModelloHardware = New LanleRix.Forms.ElencoDocumenti()
        Me.ImageComboModelliHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboProduttoriHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipiHardware = New System.Windows.Forms.Label()
        Me.TabDocumenti = New System.Windows.Forms.TabPage()
        Me.ButtonEliminaDocumentoDaHardware = New System.Windows.Forms.Button()
        Me.ButtonAggiungiDocumentoAHardware = New System.Windows.Forms.Button()
        Me.ElencoDocumentiHardware = New LanleRix.Forms.ElencoDocumenti()
        Me.TextBoxNote = New System.Windows.Forms.TextBox()
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOperatoreModifica1 = New System.Windows.Forms.Label()
        Me.LabelDataModifica2 = New System.Windows.Forms.Label()
        Me.LabelDataModifica1 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOperatoreModifica2 = New System.Windows.Forms.Label()
        Me.TabAssistenza = New System.Windows.Forms.TabPage()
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
        Me.GroupBoxAggiornamentoMACAddress = New System.Windows.Forms.GroupBox()
        Me.LabelIndirizzoMAC = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoMAC = New System.Windows.Forms.TextBox()
        Me.GroupBoxAggiornamentoNetBIOS = New System.Windows.Forms.GroupBox()
        Me.TextBoxNomeNetBIOS = New System.Windows.Forms.TextBox()
        Me.LabelNomeNetBIOS = New System.Windows.Forms.Label()
        Me.TextBoxDominioWorkgroup = New System.Windows.Forms.TextBox()
        Me.LabelDominioWorkgroup = New System.Windows.Forms.Label()
        Me.LabelDataUltimoAggiornamentoAutomatico1 = New System.Windows.Forms.Label()
        Me.LabelDataUltimoAggiornamentoAutomatico2 = New System.Windows.Forms.Label()
        Me.CheckBoxAttivaAggiornamentoAutomatico = New System.Windows.Forms.CheckBox()
        Me.TabDatiTecnici = New System.Windows.Forms.TabPage()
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
        Me.LabelIndirizzoIP = New System.Windows.Forms.Label()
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
        Me.LabelNomeUtente1 = New System.Windows.Forms.Label()
        Me.LabelLoginUtente1 = New System.Windows.Forms.Label()
        Me.LabelDataUltimaLogin1 = New System.Windows.Forms.Label()
        Me.LabelNomeUtente2 = New System.Windows.Forms.Label()
        Me.LabelLoginUtente2 = New System.Windows.Forms.Label()
        Me.LabelDataUltimaLogin2 = New System.Windows.Forms.Label()
        Me.TabSLA = New System.Windows.Forms.TabPage()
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
        Me.TabControlloRemoto = New System.Windows.Forms.TabPage()
        Me.TabContabilità = New System.Windows.Forms.TabPage()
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
        Me.ControlloControlliRemoti = New LanleRix.Forms.ControlloControlloRemoto()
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
        Me.TabControlloRemoto.SuspendLayout()
        Me.TabContabilità.SuspendLayout()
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
        'ImageListBottoniGrossi
        '
        Me.ImageListBottoniGrossi.ImageStream = CType(resources.GetObject("ImageListBottoniGrossi.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoniGrossi.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoniGrossi.Images.SetKeyName(0, "Telnet")
        Me.ImageListBottoniGrossi.Images.SetKeyName(1, "HTTP")
        Me.ImageListBottoniGrossi.Images.SetKeyName(2, "HTTPS")
        Me.ImageListBottoniGrossi.Images.SetKeyName(3, "FTP")
        Me.ImageListBottoniGrossi.Images.SetKeyName(4, "Ping")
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
        'TabControlHardware
        '
        Me.TabControlHardware.Controls.Add(Me.TabModello)
        Me.TabControlHardware.Controls.Add(Me.TabDocumenti)
        Me.TabControlHardware.Controls.Add(Me.TabAssistenza)
        Me.TabControlHardware.Controls.Add(Me.TabGenerale)
        Me.TabControlHardware.Controls.Add(Me.TabDatiTecnici)
        Me.TabControlHardware.Controls.Add(Me.TabSLA)
        Me.TabControlHardware.Controls.Add(Me.TabControlloRemoto)
        Me.TabControlHardware.Controls.Add(Me.TabContabilità)
        resources.ApplyResources(Me.TabControlHardware, "TabControlHardware")
        Me.TabControlHardware.Name = "TabControlHardware"
        Me.TabControlHardware.SelectedIndex = 0
        '
        'TabModello
        '
        Me.TabModello.Controls.Add(Me.LabelDocumentiModello)
        Me.TabModello.Controls.Add(Me.ElencoDocumentiModelloHardware)
        Me.TabModello.Controls.Add(Me.ImageComboModelliHardware)
        Me.TabModello.Controls.Add(Me.ImageComboProduttoriHardware)
        Me.TabModello.Controls.Add(Me.ImageComboTipiHardware)
        Me.TabModello.Controls.Add(Me.LabelTipiHardware)
        resources.ApplyResources(Me.TabModello, "TabModello")
        Me.TabModello.Name = "TabModello"
        Me.TabModello.UseVisualStyleBackColor = True
        '
        'LabelDocumentiModello
        '
        Me.LabelDocumentiModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDocumentiModello, "LabelDocumentiModello")
        Me.LabelDocumentiModello.Name = "LabelDocumentiModello"
        '
        'ElencoDocumentiModelloHardware
        '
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
        Me.TabDocumenti.Controls.Add(Me.ButtonEliminaDocumentoDaHardware)
        Me.TabDocumenti.Controls.Add(Me.ButtonAggiungiDocumentoAHardware)
        Me.TabDocumenti.Controls.Add(Me.ElencoDocumentiHardware)
        Me.TabDocumenti.Controls.Add(Me.TextBoxNote)
        Me.TabDocumenti.Controls.Add(Me.LabelNote)
        Me.TabDocumenti.Controls.Add(Me.LabelDescrizioneOperatoreModifica1)
        Me.TabDocumenti.Controls.Add(Me.LabelDataModifica2)
        Me.TabDocumenti.Controls.Add(Me.LabelDataModifica1)
        Me.TabDocumenti.Controls.Add(Me.LabelDescrizioneOperatoreModifica2)
        resources.ApplyResources(Me.TabDocumenti, "TabDocumenti")
        Me.TabDocumenti.Name = "TabDocumenti"
        Me.TabDocumenti.UseVisualStyleBackColor = True
        '
        'ButtonEliminaDocumentoDaHardware
        '
        resources.ApplyResources(Me.ButtonEliminaDocumentoDaHardware, "ButtonEliminaDocumentoDaHardware")
        Me.ButtonEliminaDocumentoDaHardware.ImageList = Me.ImageListBottoni
        Me.ButtonEliminaDocumentoDaHardware.Name = "ButtonEliminaDocumentoDaHardware"
        '
        'ButtonAggiungiDocumentoAHardware
        '
        resources.ApplyResources(Me.ButtonAggiungiDocumentoAHardware, "ButtonAggiungiDocumentoAHardware")
        Me.ButtonAggiungiDocumentoAHardware.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiDocumentoAHardware.Name = "ButtonAggiungiDocumentoAHardware"
        '
        'ElencoDocumentiHardware
        '
        resources.ApplyResources(Me.ElencoDocumentiHardware, "ElencoDocumentiHardware")
        Me.ElencoDocumentiHardware.Name = "ElencoDocumentiHardware"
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
        'LabelDescrizioneOperatoreModifica1
        '
        Me.LabelDescrizioneOperatoreModifica1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDescrizioneOperatoreModifica1, "LabelDescrizioneOperatoreModifica1")
        Me.LabelDescrizioneOperatoreModifica1.Name = "LabelDescrizioneOperatoreModifica1"
        '
        'LabelDataModifica2
        '
        Me.LabelDataModifica2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataModifica2, "LabelDataModifica2")
        Me.LabelDataModifica2.Name = "LabelDataModifica2"
        '
        'LabelDataModifica1
        '
        Me.LabelDataModifica1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataModifica1, "LabelDataModifica1")
        Me.LabelDataModifica1.Name = "LabelDataModifica1"
        '
        'LabelDescrizioneOperatoreModifica2
        '
        Me.LabelDescrizioneOperatoreModifica2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneOperatoreModifica2, "LabelDescrizioneOperatoreModifica2")
        Me.LabelDescrizioneOperatoreModifica2.Name = "LabelDescrizioneOperatoreModifica2"
        '
        'TabAssistenza
        '
        Me.TabAssistenza.Controls.Add(Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia)
        Me.TabAssistenza.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.TabAssistenza.Controls.Add(Me.TextBoxMatricola)
        Me.TabAssistenza.Controls.Add(Me.TextBoxSerialNumber)
        Me.TabAssistenza.Controls.Add(Me.TextBoxDurataGaranziaMesi)
        Me.TabAssistenza.Controls.Add(Me.CheckBoxAttivaAssistenzaHardware)
        Me.TabAssistenza.Controls.Add(Me.LabelGaranzia)
        Me.TabAssistenza.Controls.Add(Me.LabelDataDecorrenzaGaranzia)
        Me.TabAssistenza.Controls.Add(Me.LabelDurataGaranziaMesi)
        Me.TabAssistenza.Controls.Add(Me.LabelSerialNumber)
        Me.TabAssistenza.Controls.Add(Me.LabelMatricola)
        Me.TabAssistenza.Controls.Add(Me.LabelGruppiSupporto)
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
        Me.TabGenerale.Controls.Add(Me.GroupBoxAggiornamentoMACAddress)
        Me.TabGenerale.Controls.Add(Me.GroupBoxAggiornamentoNetBIOS)
        Me.TabGenerale.Controls.Add(Me.LabelDataUltimoAggiornamentoAutomatico1)
        Me.TabGenerale.Controls.Add(Me.LabelDataUltimoAggiornamentoAutomatico2)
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
        'LabelDataUltimoAggiornamentoAutomatico1
        '
        Me.LabelDataUltimoAggiornamentoAutomatico1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataUltimoAggiornamentoAutomatico1, "LabelDataUltimoAggiornamentoAutomatico1")
        Me.LabelDataUltimoAggiornamentoAutomatico1.Name = "LabelDataUltimoAggiornamentoAutomatico1"
        '
        'LabelDataUltimoAggiornamentoAutomatico2
        '
        Me.LabelDataUltimoAggiornamentoAutomatico2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataUltimoAggiornamentoAutomatico2, "LabelDataUltimoAggiornamentoAutomatico2")
        Me.LabelDataUltimoAggiornamentoAutomatico2.Name = "LabelDataUltimoAggiornamentoAutomatico2"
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
        Me.TabDatiTecnici.Controls.Add(Me.CalendarioPersonalizzatoDataBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxVersioneBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.LabelVersioneBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxRAM)
        Me.TabDatiTecnici.Controls.Add(Me.LabelRAM)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxNumeroCPU)
        Me.TabDatiTecnici.Controls.Add(Me.LabelVelocitàCPU)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxTipoCPU)
        Me.TabDatiTecnici.Controls.Add(Me.LabelTipoCPU)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxVelocitàCPU)
        Me.TabDatiTecnici.Controls.Add(Me.LabelNumeroCPU)
        Me.TabDatiTecnici.Controls.Add(Me.LabelIndirizzoIP)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxIndirizzoIP)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxPasswordBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.LabelPasswordBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.LabelDataBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxLinguaSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelLinguaSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxServicePackSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelServicePackSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxVersioneSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelVersioneSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxNomeSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelNomeSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelNomeUtente1)
        Me.TabDatiTecnici.Controls.Add(Me.LabelLoginUtente1)
        Me.TabDatiTecnici.Controls.Add(Me.LabelDataUltimaLogin1)
        Me.TabDatiTecnici.Controls.Add(Me.LabelNomeUtente2)
        Me.TabDatiTecnici.Controls.Add(Me.LabelLoginUtente2)
        Me.TabDatiTecnici.Controls.Add(Me.LabelDataUltimaLogin2)
        resources.ApplyResources(Me.TabDatiTecnici, "TabDatiTecnici")
        Me.TabDatiTecnici.Name = "TabDatiTecnici"
        Me.TabDatiTecnici.UseVisualStyleBackColor = True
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
        'LabelIndirizzoIP
        '
        Me.LabelIndirizzoIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoIP, "LabelIndirizzoIP")
        Me.LabelIndirizzoIP.Name = "LabelIndirizzoIP"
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
        'LabelNomeUtente1
        '
        Me.LabelNomeUtente1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelNomeUtente1, "LabelNomeUtente1")
        Me.LabelNomeUtente1.Name = "LabelNomeUtente1"
        '
        'LabelLoginUtente1
        '
        Me.LabelLoginUtente1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelLoginUtente1, "LabelLoginUtente1")
        Me.LabelLoginUtente1.Name = "LabelLoginUtente1"
        '
        'LabelDataUltimaLogin1
        '
        Me.LabelDataUltimaLogin1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataUltimaLogin1, "LabelDataUltimaLogin1")
        Me.LabelDataUltimaLogin1.Name = "LabelDataUltimaLogin1"
        '
        'LabelNomeUtente2
        '
        Me.LabelNomeUtente2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeUtente2, "LabelNomeUtente2")
        Me.LabelNomeUtente2.Name = "LabelNomeUtente2"
        '
        'LabelLoginUtente2
        '
        Me.LabelLoginUtente2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLoginUtente2, "LabelLoginUtente2")
        Me.LabelLoginUtente2.Name = "LabelLoginUtente2"
        '
        'LabelDataUltimaLogin2
        '
        Me.LabelDataUltimaLogin2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataUltimaLogin2, "LabelDataUltimaLogin2")
        Me.LabelDataUltimaLogin2.Name = "LabelDataUltimaLogin2"
        '
        'TabSLA
        '
        Me.TabSLA.Controls.Add(Me.ImageComboTipiCopertura)
        Me.TabSLA.Controls.Add(Me.ImageComboTipiPriorità)
        Me.TabSLA.Controls.Add(Me.ImageComboContratti)
        Me.TabSLA.Controls.Add(Me.PictureBoxGraficoNascostoVietato)
        Me.TabSLA.Controls.Add(Me.PictureBoxGraficoNascosto)
        Me.TabSLA.Controls.Add(Me.PictureBoxGrafico)
        Me.TabSLA.Controls.Add(Me.LabelTipoContratto)
        Me.TabSLA.Controls.Add(Me.LabelMinutiFix1)
        Me.TabSLA.Controls.Add(Me.LabelMinutiFix2)
        Me.TabSLA.Controls.Add(Me.LabelMinutiResponse1)
        Me.TabSLA.Controls.Add(Me.LabelMinutiResponse2)
        Me.TabSLA.Controls.Add(Me.LabelTipiCopertura)
        Me.TabSLA.Controls.Add(Me.LabelTipiPriorità)
        Me.TabSLA.Controls.Add(Me.LabelContratti)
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
        'TabControlloRemoto
        '
        Me.TabControlloRemoto.Controls.Add(Me.ControlloControlliRemoti)
        resources.ApplyResources(Me.TabControlloRemoto, "TabControlloRemoto")
        Me.TabControlloRemoto.Name = "TabControlloRemoto"
        Me.TabControlloRemoto.UseVisualStyleBackColor = True
        '
        'TabContabilità
        '
        Me.TabContabilità.Controls.Add(Me.CalendarioPersonalizzatoDataBolla)
        Me.TabContabilità.Controls.Add(Me.ImageComboFornitori)
        Me.TabContabilità.Controls.Add(Me.ImageComboCentriSubSubCosto)
        Me.TabContabilità.Controls.Add(Me.ImageComboCentriSubCosto)
        Me.TabContabilità.Controls.Add(Me.ImageComboCentriCosto)
        Me.TabContabilità.Controls.Add(Me.LabelCentriSubSubCosto)
        Me.TabContabilità.Controls.Add(Me.LabelCentriSubCosto)
        Me.TabContabilità.Controls.Add(Me.LabelCentriCosto)
        Me.TabContabilità.Controls.Add(Me.LabelFornitori)
        Me.TabContabilità.Controls.Add(Me.TextBoxNumeroBolla)
        Me.TabContabilità.Controls.Add(Me.LabelDataBolla)
        Me.TabContabilità.Controls.Add(Me.LabelNumeroBolla)
        resources.ApplyResources(Me.TabContabilità, "TabContabilità")
        Me.TabContabilità.Name = "TabContabilità"
        Me.TabContabilità.UseVisualStyleBackColor = True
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
        'ControlloControlliRemoti
        '
        Me.ControlloControlliRemoti.ListaIP = Nothing
        resources.ApplyResources(Me.ControlloControlliRemoti, "ControlloControlliRemoti")
        Me.ControlloControlliRemoti.Name = "ControlloControlliRemoti"
        Me.ControlloControlliRemoti.NomeNetBIOS = ""
        '
        'ModificaHardware250
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBoxDescrizioneHardware)
        Me.Controls.Add(Me.LabelDescrizioneHardware)
        Me.Controls.Add(Me.TabControlHardware)
        Me.Name = "ModificaHardware250"
        Me.TabControlHardware.ResumeLayout(False)
        Me.TabModello.ResumeLayout(False)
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
        Me.TabControlloRemoto.ResumeLayout(False)
        Me.TabContabilità.ResumeLayout(False)
        Me.TabContabilità.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
