Partial Class ControlloOggettoHardware300
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloOggettoHardware300))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListBottoniGrossi = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTipBottoni = New System.Windows.Forms.ToolTip(Me.components)
        Me.TextBoxDescrizioneHardware = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneHardware = New System.Windows.Forms.Label()
        Me.TabControlHardware = New System.Windows.Forms.TabControl()
        Me.TabModello = New System.Windows.Forms.TabPage()
        Me.ButtonAccessori = New System.Windows.Forms.Button()
        Me.ButtonDatiRilevati = New System.Windows.Forms.Button()
        Me.LabelTipiHardware = New System.Windows.Forms.Label()
        Me.TextBoxPartNumber = New System.Windows.Forms.TextBox()
        Me.ImageComboTipiHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelPartNumber = New System.Windows.Forms.Label()
        Me.ImageComboProduttoriHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteModello = New System.Windows.Forms.TextBox()
        Me.ImageComboModelliHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelNoteModello = New System.Windows.Forms.Label()
        Me.ElencoDocumentiModelloHardware = New LanleRix.Forms.ElencoDocumenti()
        Me.LabelDocumentiModello = New System.Windows.Forms.Label()
        Me.TabDocumenti = New System.Windows.Forms.TabPage()
        Me.ButtonEliminaDocumentoDaHardware = New System.Windows.Forms.Button()
        Me.TextBoxDataCreazione = New System.Windows.Forms.TextBox()
        Me.ButtonAggiungiDocumentoAHardware = New System.Windows.Forms.Button()
        Me.TextBoxOperatoreCreazione = New System.Windows.Forms.TextBox()
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.TextBoxDataModifica = New System.Windows.Forms.TextBox()
        Me.LabelUltimaModifica = New System.Windows.Forms.Label()
        Me.TextBoxOperatoreUltimaModifica = New System.Windows.Forms.TextBox()
        Me.TextBoxNote = New System.Windows.Forms.TextBox()
        Me.LabelCreazione = New System.Windows.Forms.Label()
        Me.ElencoDocumentiHardware = New LanleRix.Forms.ElencoDocumenti()
        Me.TabAssistenza = New System.Windows.Forms.TabPage()
        Me.GroupBoxGaranzia = New System.Windows.Forms.GroupBox()
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.LabelDataDecorrenzaGaranzia = New System.Windows.Forms.Label()
        Me.LabelDurataGaranziaMesi = New System.Windows.Forms.Label()
        Me.TextBoxDurataGaranziaMesi = New System.Windows.Forms.TextBox()
        Me.LabelGaranzia = New System.Windows.Forms.Label()
        Me.ButtonCopiaMatricola = New System.Windows.Forms.Button()
        Me.CheckBoxAttivaAssistenzaHardware = New System.Windows.Forms.CheckBox()
        Me.ButtonCopiaSerialNumber = New System.Windows.Forms.Button()
        Me.LabelMatricola = New System.Windows.Forms.Label()
        Me.ButtonCopiaUUID = New System.Windows.Forms.Button()
        Me.LabelSerialNumber = New System.Windows.Forms.Label()
        Me.LabelGruppiSupporto = New System.Windows.Forms.Label()
        Me.TextBoxSerialNumber = New System.Windows.Forms.TextBox()
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxMatricola = New System.Windows.Forms.TextBox()
        Me.TextBoxUUIDRilevato = New System.Windows.Forms.TextBox()
        Me.LabelMatricolaRilevata = New System.Windows.Forms.Label()
        Me.LabelUUIDRilevato = New System.Windows.Forms.Label()
        Me.LabelSerialNumberRilevato = New System.Windows.Forms.Label()
        Me.TextBoxUUID = New System.Windows.Forms.TextBox()
        Me.TextBoxSerialNumberRilevato = New System.Windows.Forms.TextBox()
        Me.LabelUUID = New System.Windows.Forms.Label()
        Me.TextBoxMatricolaRilevata = New System.Windows.Forms.TextBox()
        Me.TabGenerale = New System.Windows.Forms.TabPage()
        Me.GroupBoxAggiornamentoMACAddress = New System.Windows.Forms.GroupBox()
        Me.LabelIndirizzoMAC = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoMAC = New System.Windows.Forms.TextBox()
        Me.GroupBoxAggiornamentoNetBIOS = New System.Windows.Forms.GroupBox()
        Me.TextBoxNomeNetBIOS = New System.Windows.Forms.TextBox()
        Me.LabelNomeNetBIOS = New System.Windows.Forms.Label()
        Me.TextBoxDominioWorkgroup = New System.Windows.Forms.TextBox()
        Me.LabelDominioWorkgroup = New System.Windows.Forms.Label()
        Me.CheckBoxAttivaAggiornamentoAutomatico = New System.Windows.Forms.CheckBox()
        Me.LabelDataUltimoAggiornamentoAutomatico2 = New System.Windows.Forms.Label()
        Me.LabelDataUltimoAggiornamentoAutomatico1 = New System.Windows.Forms.Label()
        Me.TabDatiTecnici = New System.Windows.Forms.TabPage()
        Me.CalendarioPersonalizzatoDataBIOS = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.TextBoxIndirizzoIPv6 = New System.Windows.Forms.TextBox()
        Me.LabelIndirizzoIPv4 = New System.Windows.Forms.Label()
        Me.LabelIndirizzoIPv6 = New System.Windows.Forms.Label()
        Me.LabelNomeSistemaOperativo = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoIPv4 = New System.Windows.Forms.TextBox()
        Me.TextBoxNomeSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.TextBoxNomeUtente = New System.Windows.Forms.TextBox()
        Me.LabelVersioneSistemaOperativo = New System.Windows.Forms.Label()
        Me.TextBoxLoginUtente = New System.Windows.Forms.TextBox()
        Me.TextBoxVersioneSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.TextBoxDataUltimaLogin = New System.Windows.Forms.TextBox()
        Me.LabelServicePackSistemaOperativo = New System.Windows.Forms.Label()
        Me.LabelNomeUtente = New System.Windows.Forms.Label()
        Me.TextBoxServicePackSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.LabelLoginUtente = New System.Windows.Forms.Label()
        Me.LabelLinguaSistemaOperativo = New System.Windows.Forms.Label()
        Me.LabelDataUltimaLogin = New System.Windows.Forms.Label()
        Me.TextBoxLinguaSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.TextBoxVersioneBIOS = New System.Windows.Forms.TextBox()
        Me.LabelDataBIOS = New System.Windows.Forms.Label()
        Me.LabelVersioneBIOS = New System.Windows.Forms.Label()
        Me.LabelPasswordBIOS = New System.Windows.Forms.Label()
        Me.TextBoxRAM = New System.Windows.Forms.TextBox()
        Me.TextBoxPasswordBIOS = New System.Windows.Forms.TextBox()
        Me.LabelRAM = New System.Windows.Forms.Label()
        Me.LabelNumeroCPU = New System.Windows.Forms.Label()
        Me.TextBoxNumeroCPU = New System.Windows.Forms.TextBox()
        Me.TextBoxVelocitàCPU = New System.Windows.Forms.TextBox()
        Me.LabelVelocitàCPU = New System.Windows.Forms.Label()
        Me.LabelTipoCPU = New System.Windows.Forms.Label()
        Me.TextBoxTipoCPU = New System.Windows.Forms.TextBox()
        Me.TabSLA = New System.Windows.Forms.TabPage()
        Me.ImageComboTipiCopertura = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiPriorità = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelContratti = New System.Windows.Forms.Label()
        Me.ImageComboContratti = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipiPriorità = New System.Windows.Forms.Label()
        Me.PictureBoxGraficoNascostoVietato = New System.Windows.Forms.PictureBox()
        Me.LabelTipiCopertura = New System.Windows.Forms.Label()
        Me.PictureBoxGraficoNascosto = New System.Windows.Forms.PictureBox()
        Me.LabelMinutiResponse2 = New System.Windows.Forms.Label()
        Me.PictureBoxGrafico = New System.Windows.Forms.PictureBox()
        Me.LabelMinutiResponse1 = New System.Windows.Forms.Label()
        Me.LabelTipoContratto = New System.Windows.Forms.Label()
        Me.LabelMinutiFix2 = New System.Windows.Forms.Label()
        Me.LabelMinutiFix1 = New System.Windows.Forms.Label()
        Me.TabControlloRemoto = New System.Windows.Forms.TabPage()
        Me.TabContabilità = New System.Windows.Forms.TabPage()
        Me.CalendarioPersonalizzatoDataBolla = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.ImageComboFornitori = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelNumeroBolla = New System.Windows.Forms.Label()
        Me.ImageComboCentriSubSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDataBolla = New System.Windows.Forms.Label()
        Me.ImageComboCentriSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNumeroBolla = New System.Windows.Forms.TextBox()
        Me.ImageComboCentriCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelFornitori = New System.Windows.Forms.Label()
        Me.LabelCentriSubSubCosto = New System.Windows.Forms.Label()
        Me.LabelCentriCosto = New System.Windows.Forms.Label()
        Me.LabelCentriSubCosto = New System.Windows.Forms.Label()
        Me.ControlloControlliRemoti = New LanleRix.Forms.ControlloControlloRemoto()
        Me.TabControlHardware.SuspendLayout()
        Me.TabModello.SuspendLayout()
        Me.TabDocumenti.SuspendLayout()
        Me.TabAssistenza.SuspendLayout()
        Me.GroupBoxGaranzia.SuspendLayout()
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
        Me.TabModello.Controls.Add(Me.ButtonAccessori)
        Me.TabModello.Controls.Add(Me.ButtonDatiRilevati)
        Me.TabModello.Controls.Add(Me.LabelTipiHardware)
        Me.TabModello.Controls.Add(Me.TextBoxPartNumber)
        Me.TabModello.Controls.Add(Me.ImageComboTipiHardware)
        Me.TabModello.Controls.Add(Me.LabelPartNumber)
        Me.TabModello.Controls.Add(Me.ImageComboProduttoriHardware)
        Me.TabModello.Controls.Add(Me.TextBoxNoteModello)
        Me.TabModello.Controls.Add(Me.ImageComboModelliHardware)
        Me.TabModello.Controls.Add(Me.LabelNoteModello)
        Me.TabModello.Controls.Add(Me.ElencoDocumentiModelloHardware)
        Me.TabModello.Controls.Add(Me.LabelDocumentiModello)
        resources.ApplyResources(Me.TabModello, "TabModello")
        Me.TabModello.Name = "TabModello"
        Me.TabModello.UseVisualStyleBackColor = True
        '
        'ButtonAccessori
        '
        resources.ApplyResources(Me.ButtonAccessori, "ButtonAccessori")
        Me.ButtonAccessori.Name = "ButtonAccessori"
        Me.ButtonAccessori.UseVisualStyleBackColor = True
        '
        'ButtonDatiRilevati
        '
        resources.ApplyResources(Me.ButtonDatiRilevati, "ButtonDatiRilevati")
        Me.ButtonDatiRilevati.Name = "ButtonDatiRilevati"
        Me.ButtonDatiRilevati.UseVisualStyleBackColor = True
        '
        'LabelTipiHardware
        '
        Me.LabelTipiHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiHardware, "LabelTipiHardware")
        Me.LabelTipiHardware.Name = "LabelTipiHardware"
        '
        'TextBoxPartNumber
        '
        resources.ApplyResources(Me.TextBoxPartNumber, "TextBoxPartNumber")
        Me.TextBoxPartNumber.Name = "TextBoxPartNumber"
        Me.TextBoxPartNumber.ReadOnly = True
        '
        'ImageComboTipiHardware
        '
        resources.ApplyResources(Me.ImageComboTipiHardware, "ImageComboTipiHardware")
        Me.ImageComboTipiHardware.Name = "ImageComboTipiHardware"
        Me.ImageComboTipiHardware.SelectedIndex = -1
        '
        'LabelPartNumber
        '
        Me.LabelPartNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPartNumber, "LabelPartNumber")
        Me.LabelPartNumber.Name = "LabelPartNumber"
        '
        'ImageComboProduttoriHardware
        '
        resources.ApplyResources(Me.ImageComboProduttoriHardware, "ImageComboProduttoriHardware")
        Me.ImageComboProduttoriHardware.Name = "ImageComboProduttoriHardware"
        Me.ImageComboProduttoriHardware.SelectedIndex = -1
        '
        'TextBoxNoteModello
        '
        resources.ApplyResources(Me.TextBoxNoteModello, "TextBoxNoteModello")
        Me.TextBoxNoteModello.Name = "TextBoxNoteModello"
        Me.TextBoxNoteModello.ReadOnly = True
        '
        'ImageComboModelliHardware
        '
        resources.ApplyResources(Me.ImageComboModelliHardware, "ImageComboModelliHardware")
        Me.ImageComboModelliHardware.Name = "ImageComboModelliHardware"
        Me.ImageComboModelliHardware.SelectedIndex = -1
        '
        'LabelNoteModello
        '
        Me.LabelNoteModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteModello, "LabelNoteModello")
        Me.LabelNoteModello.Name = "LabelNoteModello"
        '
        'ElencoDocumentiModelloHardware
        '
        resources.ApplyResources(Me.ElencoDocumentiModelloHardware, "ElencoDocumentiModelloHardware")
        Me.ElencoDocumentiModelloHardware.Name = "ElencoDocumentiModelloHardware"
        '
        'LabelDocumentiModello
        '
        Me.LabelDocumentiModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDocumentiModello, "LabelDocumentiModello")
        Me.LabelDocumentiModello.Name = "LabelDocumentiModello"
        '
        'TabDocumenti
        '
        Me.TabDocumenti.Controls.Add(Me.ButtonEliminaDocumentoDaHardware)
        Me.TabDocumenti.Controls.Add(Me.TextBoxDataCreazione)
        Me.TabDocumenti.Controls.Add(Me.ButtonAggiungiDocumentoAHardware)
        Me.TabDocumenti.Controls.Add(Me.TextBoxOperatoreCreazione)
        Me.TabDocumenti.Controls.Add(Me.LabelNote)
        Me.TabDocumenti.Controls.Add(Me.TextBoxDataModifica)
        Me.TabDocumenti.Controls.Add(Me.LabelUltimaModifica)
        Me.TabDocumenti.Controls.Add(Me.TextBoxOperatoreUltimaModifica)
        Me.TabDocumenti.Controls.Add(Me.TextBoxNote)
        Me.TabDocumenti.Controls.Add(Me.LabelCreazione)
        Me.TabDocumenti.Controls.Add(Me.ElencoDocumentiHardware)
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
        'TextBoxDataCreazione
        '
        resources.ApplyResources(Me.TextBoxDataCreazione, "TextBoxDataCreazione")
        Me.TextBoxDataCreazione.Name = "TextBoxDataCreazione"
        Me.TextBoxDataCreazione.ReadOnly = True
        '
        'ButtonAggiungiDocumentoAHardware
        '
        resources.ApplyResources(Me.ButtonAggiungiDocumentoAHardware, "ButtonAggiungiDocumentoAHardware")
        Me.ButtonAggiungiDocumentoAHardware.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiDocumentoAHardware.Name = "ButtonAggiungiDocumentoAHardware"
        '
        'TextBoxOperatoreCreazione
        '
        resources.ApplyResources(Me.TextBoxOperatoreCreazione, "TextBoxOperatoreCreazione")
        Me.TextBoxOperatoreCreazione.Name = "TextBoxOperatoreCreazione"
        Me.TextBoxOperatoreCreazione.ReadOnly = True
        '
        'LabelNote
        '
        Me.LabelNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNote, "LabelNote")
        Me.LabelNote.Name = "LabelNote"
        '
        'TextBoxDataModifica
        '
        resources.ApplyResources(Me.TextBoxDataModifica, "TextBoxDataModifica")
        Me.TextBoxDataModifica.Name = "TextBoxDataModifica"
        Me.TextBoxDataModifica.ReadOnly = True
        '
        'LabelUltimaModifica
        '
        Me.LabelUltimaModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelUltimaModifica, "LabelUltimaModifica")
        Me.LabelUltimaModifica.Name = "LabelUltimaModifica"
        '
        'TextBoxOperatoreUltimaModifica
        '
        resources.ApplyResources(Me.TextBoxOperatoreUltimaModifica, "TextBoxOperatoreUltimaModifica")
        Me.TextBoxOperatoreUltimaModifica.Name = "TextBoxOperatoreUltimaModifica"
        Me.TextBoxOperatoreUltimaModifica.ReadOnly = True
        '
        'TextBoxNote
        '
        resources.ApplyResources(Me.TextBoxNote, "TextBoxNote")
        Me.TextBoxNote.Name = "TextBoxNote"
        '
        'LabelCreazione
        '
        Me.LabelCreazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCreazione, "LabelCreazione")
        Me.LabelCreazione.Name = "LabelCreazione"
        '
        'ElencoDocumentiHardware
        '
        resources.ApplyResources(Me.ElencoDocumentiHardware, "ElencoDocumentiHardware")
        Me.ElencoDocumentiHardware.Name = "ElencoDocumentiHardware"
        '
        'TabAssistenza
        '
        Me.TabAssistenza.Controls.Add(Me.GroupBoxGaranzia)
        Me.TabAssistenza.Controls.Add(Me.ButtonCopiaMatricola)
        Me.TabAssistenza.Controls.Add(Me.CheckBoxAttivaAssistenzaHardware)
        Me.TabAssistenza.Controls.Add(Me.ButtonCopiaSerialNumber)
        Me.TabAssistenza.Controls.Add(Me.LabelMatricola)
        Me.TabAssistenza.Controls.Add(Me.ButtonCopiaUUID)
        Me.TabAssistenza.Controls.Add(Me.LabelSerialNumber)
        Me.TabAssistenza.Controls.Add(Me.LabelGruppiSupporto)
        Me.TabAssistenza.Controls.Add(Me.TextBoxSerialNumber)
        Me.TabAssistenza.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.TabAssistenza.Controls.Add(Me.TextBoxMatricola)
        Me.TabAssistenza.Controls.Add(Me.TextBoxUUIDRilevato)
        Me.TabAssistenza.Controls.Add(Me.LabelMatricolaRilevata)
        Me.TabAssistenza.Controls.Add(Me.LabelUUIDRilevato)
        Me.TabAssistenza.Controls.Add(Me.LabelSerialNumberRilevato)
        Me.TabAssistenza.Controls.Add(Me.TextBoxUUID)
        Me.TabAssistenza.Controls.Add(Me.TextBoxSerialNumberRilevato)
        Me.TabAssistenza.Controls.Add(Me.LabelUUID)
        Me.TabAssistenza.Controls.Add(Me.TextBoxMatricolaRilevata)
        resources.ApplyResources(Me.TabAssistenza, "TabAssistenza")
        Me.TabAssistenza.Name = "TabAssistenza"
        Me.TabAssistenza.UseVisualStyleBackColor = True
        '
        'GroupBoxGaranzia
        '
        Me.GroupBoxGaranzia.Controls.Add(Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia)
        Me.GroupBoxGaranzia.Controls.Add(Me.LabelDataDecorrenzaGaranzia)
        Me.GroupBoxGaranzia.Controls.Add(Me.LabelDurataGaranziaMesi)
        Me.GroupBoxGaranzia.Controls.Add(Me.TextBoxDurataGaranziaMesi)
        Me.GroupBoxGaranzia.Controls.Add(Me.LabelGaranzia)
        resources.ApplyResources(Me.GroupBoxGaranzia, "GroupBoxGaranzia")
        Me.GroupBoxGaranzia.Name = "GroupBoxGaranzia"
        Me.GroupBoxGaranzia.TabStop = False
        '
        'CalendarioPersonalizzatoDataDecorrenzaGaranzia
        '
        resources.ApplyResources(Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia, "CalendarioPersonalizzatoDataDecorrenzaGaranzia")
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.Name = "CalendarioPersonalizzatoDataDecorrenzaGaranzia"
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.ShowCheckBox = True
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
        'TextBoxDurataGaranziaMesi
        '
        resources.ApplyResources(Me.TextBoxDurataGaranziaMesi, "TextBoxDurataGaranziaMesi")
        Me.TextBoxDurataGaranziaMesi.Name = "TextBoxDurataGaranziaMesi"
        '
        'LabelGaranzia
        '
        Me.LabelGaranzia.BackColor = System.Drawing.SystemColors.Window
        Me.LabelGaranzia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelGaranzia, "LabelGaranzia")
        Me.LabelGaranzia.Name = "LabelGaranzia"
        '
        'ButtonCopiaMatricola
        '
        resources.ApplyResources(Me.ButtonCopiaMatricola, "ButtonCopiaMatricola")
        Me.ButtonCopiaMatricola.Name = "ButtonCopiaMatricola"
        Me.ButtonCopiaMatricola.UseVisualStyleBackColor = True
        '
        'CheckBoxAttivaAssistenzaHardware
        '
        Me.CheckBoxAttivaAssistenzaHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxAttivaAssistenzaHardware, "CheckBoxAttivaAssistenzaHardware")
        Me.CheckBoxAttivaAssistenzaHardware.Name = "CheckBoxAttivaAssistenzaHardware"
        Me.CheckBoxAttivaAssistenzaHardware.UseVisualStyleBackColor = False
        '
        'ButtonCopiaSerialNumber
        '
        resources.ApplyResources(Me.ButtonCopiaSerialNumber, "ButtonCopiaSerialNumber")
        Me.ButtonCopiaSerialNumber.Name = "ButtonCopiaSerialNumber"
        Me.ButtonCopiaSerialNumber.UseVisualStyleBackColor = True
        '
        'LabelMatricola
        '
        Me.LabelMatricola.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMatricola, "LabelMatricola")
        Me.LabelMatricola.Name = "LabelMatricola"
        '
        'ButtonCopiaUUID
        '
        resources.ApplyResources(Me.ButtonCopiaUUID, "ButtonCopiaUUID")
        Me.ButtonCopiaUUID.Name = "ButtonCopiaUUID"
        Me.ButtonCopiaUUID.UseVisualStyleBackColor = True
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSerialNumber, "LabelSerialNumber")
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        '
        'LabelGruppiSupporto
        '
        Me.LabelGruppiSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelGruppiSupporto, "LabelGruppiSupporto")
        Me.LabelGruppiSupporto.Name = "LabelGruppiSupporto"
        '
        'TextBoxSerialNumber
        '
        resources.ApplyResources(Me.TextBoxSerialNumber, "TextBoxSerialNumber")
        Me.TextBoxSerialNumber.Name = "TextBoxSerialNumber"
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
        'TextBoxUUIDRilevato
        '
        resources.ApplyResources(Me.TextBoxUUIDRilevato, "TextBoxUUIDRilevato")
        Me.TextBoxUUIDRilevato.Name = "TextBoxUUIDRilevato"
        Me.TextBoxUUIDRilevato.ReadOnly = True
        '
        'LabelMatricolaRilevata
        '
        Me.LabelMatricolaRilevata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMatricolaRilevata, "LabelMatricolaRilevata")
        Me.LabelMatricolaRilevata.Name = "LabelMatricolaRilevata"
        '
        'LabelUUIDRilevato
        '
        Me.LabelUUIDRilevato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelUUIDRilevato, "LabelUUIDRilevato")
        Me.LabelUUIDRilevato.Name = "LabelUUIDRilevato"
        '
        'LabelSerialNumberRilevato
        '
        Me.LabelSerialNumberRilevato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSerialNumberRilevato, "LabelSerialNumberRilevato")
        Me.LabelSerialNumberRilevato.Name = "LabelSerialNumberRilevato"
        '
        'TextBoxUUID
        '
        resources.ApplyResources(Me.TextBoxUUID, "TextBoxUUID")
        Me.TextBoxUUID.Name = "TextBoxUUID"
        '
        'TextBoxSerialNumberRilevato
        '
        resources.ApplyResources(Me.TextBoxSerialNumberRilevato, "TextBoxSerialNumberRilevato")
        Me.TextBoxSerialNumberRilevato.Name = "TextBoxSerialNumberRilevato"
        Me.TextBoxSerialNumberRilevato.ReadOnly = True
        '
        'LabelUUID
        '
        Me.LabelUUID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelUUID, "LabelUUID")
        Me.LabelUUID.Name = "LabelUUID"
        '
        'TextBoxMatricolaRilevata
        '
        resources.ApplyResources(Me.TextBoxMatricolaRilevata, "TextBoxMatricolaRilevata")
        Me.TextBoxMatricolaRilevata.Name = "TextBoxMatricolaRilevata"
        Me.TextBoxMatricolaRilevata.ReadOnly = True
        '
        'TabGenerale
        '
        Me.TabGenerale.Controls.Add(Me.GroupBoxAggiornamentoMACAddress)
        Me.TabGenerale.Controls.Add(Me.GroupBoxAggiornamentoNetBIOS)
        Me.TabGenerale.Controls.Add(Me.CheckBoxAttivaAggiornamentoAutomatico)
        Me.TabGenerale.Controls.Add(Me.LabelDataUltimoAggiornamentoAutomatico2)
        Me.TabGenerale.Controls.Add(Me.LabelDataUltimoAggiornamentoAutomatico1)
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
        'LabelDataUltimoAggiornamentoAutomatico2
        '
        Me.LabelDataUltimoAggiornamentoAutomatico2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataUltimoAggiornamentoAutomatico2, "LabelDataUltimoAggiornamentoAutomatico2")
        Me.LabelDataUltimoAggiornamentoAutomatico2.Name = "LabelDataUltimoAggiornamentoAutomatico2"
        '
        'LabelDataUltimoAggiornamentoAutomatico1
        '
        Me.LabelDataUltimoAggiornamentoAutomatico1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataUltimoAggiornamentoAutomatico1, "LabelDataUltimoAggiornamentoAutomatico1")
        Me.LabelDataUltimoAggiornamentoAutomatico1.Name = "LabelDataUltimoAggiornamentoAutomatico1"
        '
        'TabDatiTecnici
        '
        Me.TabDatiTecnici.Controls.Add(Me.CalendarioPersonalizzatoDataBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxIndirizzoIPv6)
        Me.TabDatiTecnici.Controls.Add(Me.LabelIndirizzoIPv4)
        Me.TabDatiTecnici.Controls.Add(Me.LabelIndirizzoIPv6)
        Me.TabDatiTecnici.Controls.Add(Me.LabelNomeSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxIndirizzoIPv4)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxNomeSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxNomeUtente)
        Me.TabDatiTecnici.Controls.Add(Me.LabelVersioneSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxLoginUtente)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxVersioneSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxDataUltimaLogin)
        Me.TabDatiTecnici.Controls.Add(Me.LabelServicePackSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelNomeUtente)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxServicePackSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelLoginUtente)
        Me.TabDatiTecnici.Controls.Add(Me.LabelLinguaSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.LabelDataUltimaLogin)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxLinguaSistemaOperativo)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxVersioneBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.LabelDataBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.LabelVersioneBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.LabelPasswordBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxRAM)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxPasswordBIOS)
        Me.TabDatiTecnici.Controls.Add(Me.LabelRAM)
        Me.TabDatiTecnici.Controls.Add(Me.LabelNumeroCPU)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxNumeroCPU)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxVelocitàCPU)
        Me.TabDatiTecnici.Controls.Add(Me.LabelVelocitàCPU)
        Me.TabDatiTecnici.Controls.Add(Me.LabelTipoCPU)
        Me.TabDatiTecnici.Controls.Add(Me.TextBoxTipoCPU)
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
        'TextBoxIndirizzoIPv6
        '
        resources.ApplyResources(Me.TextBoxIndirizzoIPv6, "TextBoxIndirizzoIPv6")
        Me.TextBoxIndirizzoIPv6.Name = "TextBoxIndirizzoIPv6"
        '
        'LabelIndirizzoIPv4
        '
        Me.LabelIndirizzoIPv4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoIPv4, "LabelIndirizzoIPv4")
        Me.LabelIndirizzoIPv4.Name = "LabelIndirizzoIPv4"
        '
        'LabelIndirizzoIPv6
        '
        Me.LabelIndirizzoIPv6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoIPv6, "LabelIndirizzoIPv6")
        Me.LabelIndirizzoIPv6.Name = "LabelIndirizzoIPv6"
        '
        'LabelNomeSistemaOperativo
        '
        Me.LabelNomeSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeSistemaOperativo, "LabelNomeSistemaOperativo")
        Me.LabelNomeSistemaOperativo.Name = "LabelNomeSistemaOperativo"
        '
        'TextBoxIndirizzoIPv4
        '
        resources.ApplyResources(Me.TextBoxIndirizzoIPv4, "TextBoxIndirizzoIPv4")
        Me.TextBoxIndirizzoIPv4.Name = "TextBoxIndirizzoIPv4"
        '
        'TextBoxNomeSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxNomeSistemaOperativo, "TextBoxNomeSistemaOperativo")
        Me.TextBoxNomeSistemaOperativo.Name = "TextBoxNomeSistemaOperativo"
        '
        'TextBoxNomeUtente
        '
        resources.ApplyResources(Me.TextBoxNomeUtente, "TextBoxNomeUtente")
        Me.TextBoxNomeUtente.Name = "TextBoxNomeUtente"
        Me.TextBoxNomeUtente.ReadOnly = True
        '
        'LabelVersioneSistemaOperativo
        '
        Me.LabelVersioneSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVersioneSistemaOperativo, "LabelVersioneSistemaOperativo")
        Me.LabelVersioneSistemaOperativo.Name = "LabelVersioneSistemaOperativo"
        '
        'TextBoxLoginUtente
        '
        resources.ApplyResources(Me.TextBoxLoginUtente, "TextBoxLoginUtente")
        Me.TextBoxLoginUtente.Name = "TextBoxLoginUtente"
        Me.TextBoxLoginUtente.ReadOnly = True
        '
        'TextBoxVersioneSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxVersioneSistemaOperativo, "TextBoxVersioneSistemaOperativo")
        Me.TextBoxVersioneSistemaOperativo.Name = "TextBoxVersioneSistemaOperativo"
        '
        'TextBoxDataUltimaLogin
        '
        resources.ApplyResources(Me.TextBoxDataUltimaLogin, "TextBoxDataUltimaLogin")
        Me.TextBoxDataUltimaLogin.Name = "TextBoxDataUltimaLogin"
        Me.TextBoxDataUltimaLogin.ReadOnly = True
        '
        'LabelServicePackSistemaOperativo
        '
        Me.LabelServicePackSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelServicePackSistemaOperativo, "LabelServicePackSistemaOperativo")
        Me.LabelServicePackSistemaOperativo.Name = "LabelServicePackSistemaOperativo"
        '
        'LabelNomeUtente
        '
        Me.LabelNomeUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeUtente, "LabelNomeUtente")
        Me.LabelNomeUtente.Name = "LabelNomeUtente"
        '
        'TextBoxServicePackSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxServicePackSistemaOperativo, "TextBoxServicePackSistemaOperativo")
        Me.TextBoxServicePackSistemaOperativo.Name = "TextBoxServicePackSistemaOperativo"
        '
        'LabelLoginUtente
        '
        Me.LabelLoginUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLoginUtente, "LabelLoginUtente")
        Me.LabelLoginUtente.Name = "LabelLoginUtente"
        '
        'LabelLinguaSistemaOperativo
        '
        Me.LabelLinguaSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLinguaSistemaOperativo, "LabelLinguaSistemaOperativo")
        Me.LabelLinguaSistemaOperativo.Name = "LabelLinguaSistemaOperativo"
        '
        'LabelDataUltimaLogin
        '
        Me.LabelDataUltimaLogin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataUltimaLogin, "LabelDataUltimaLogin")
        Me.LabelDataUltimaLogin.Name = "LabelDataUltimaLogin"
        '
        'TextBoxLinguaSistemaOperativo
        '
        resources.ApplyResources(Me.TextBoxLinguaSistemaOperativo, "TextBoxLinguaSistemaOperativo")
        Me.TextBoxLinguaSistemaOperativo.Name = "TextBoxLinguaSistemaOperativo"
        '
        'TextBoxVersioneBIOS
        '
        resources.ApplyResources(Me.TextBoxVersioneBIOS, "TextBoxVersioneBIOS")
        Me.TextBoxVersioneBIOS.Name = "TextBoxVersioneBIOS"
        '
        'LabelDataBIOS
        '
        Me.LabelDataBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataBIOS, "LabelDataBIOS")
        Me.LabelDataBIOS.Name = "LabelDataBIOS"
        '
        'LabelVersioneBIOS
        '
        Me.LabelVersioneBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVersioneBIOS, "LabelVersioneBIOS")
        Me.LabelVersioneBIOS.Name = "LabelVersioneBIOS"
        '
        'LabelPasswordBIOS
        '
        Me.LabelPasswordBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPasswordBIOS, "LabelPasswordBIOS")
        Me.LabelPasswordBIOS.Name = "LabelPasswordBIOS"
        '
        'TextBoxRAM
        '
        resources.ApplyResources(Me.TextBoxRAM, "TextBoxRAM")
        Me.TextBoxRAM.Name = "TextBoxRAM"
        '
        'TextBoxPasswordBIOS
        '
        resources.ApplyResources(Me.TextBoxPasswordBIOS, "TextBoxPasswordBIOS")
        Me.TextBoxPasswordBIOS.Name = "TextBoxPasswordBIOS"
        '
        'LabelRAM
        '
        Me.LabelRAM.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelRAM, "LabelRAM")
        Me.LabelRAM.Name = "LabelRAM"
        '
        'LabelNumeroCPU
        '
        Me.LabelNumeroCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroCPU, "LabelNumeroCPU")
        Me.LabelNumeroCPU.Name = "LabelNumeroCPU"
        '
        'TextBoxNumeroCPU
        '
        resources.ApplyResources(Me.TextBoxNumeroCPU, "TextBoxNumeroCPU")
        Me.TextBoxNumeroCPU.Name = "TextBoxNumeroCPU"
        '
        'TextBoxVelocitàCPU
        '
        resources.ApplyResources(Me.TextBoxVelocitàCPU, "TextBoxVelocitàCPU")
        Me.TextBoxVelocitàCPU.Name = "TextBoxVelocitàCPU"
        '
        'LabelVelocitàCPU
        '
        Me.LabelVelocitàCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVelocitàCPU, "LabelVelocitàCPU")
        Me.LabelVelocitàCPU.Name = "LabelVelocitàCPU"
        '
        'LabelTipoCPU
        '
        Me.LabelTipoCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoCPU, "LabelTipoCPU")
        Me.LabelTipoCPU.Name = "LabelTipoCPU"
        '
        'TextBoxTipoCPU
        '
        resources.ApplyResources(Me.TextBoxTipoCPU, "TextBoxTipoCPU")
        Me.TextBoxTipoCPU.Name = "TextBoxTipoCPU"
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
        Me.TabContabilità.Controls.Add(Me.LabelNumeroBolla)
        Me.TabContabilità.Controls.Add(Me.ImageComboCentriSubSubCosto)
        Me.TabContabilità.Controls.Add(Me.LabelDataBolla)
        Me.TabContabilità.Controls.Add(Me.ImageComboCentriSubCosto)
        Me.TabContabilità.Controls.Add(Me.TextBoxNumeroBolla)
        Me.TabContabilità.Controls.Add(Me.ImageComboCentriCosto)
        Me.TabContabilità.Controls.Add(Me.LabelFornitori)
        Me.TabContabilità.Controls.Add(Me.LabelCentriSubSubCosto)
        Me.TabContabilità.Controls.Add(Me.LabelCentriCosto)
        Me.TabContabilità.Controls.Add(Me.LabelCentriSubCosto)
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
        'LabelNumeroBolla
        '
        Me.LabelNumeroBolla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroBolla, "LabelNumeroBolla")
        Me.LabelNumeroBolla.Name = "LabelNumeroBolla"
        '
        'ImageComboCentriSubSubCosto
        '
        resources.ApplyResources(Me.ImageComboCentriSubSubCosto, "ImageComboCentriSubSubCosto")
        Me.ImageComboCentriSubSubCosto.Name = "ImageComboCentriSubSubCosto"
        Me.ImageComboCentriSubSubCosto.SelectedIndex = -1
        '
        'LabelDataBolla
        '
        Me.LabelDataBolla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataBolla, "LabelDataBolla")
        Me.LabelDataBolla.Name = "LabelDataBolla"
        '
        'ImageComboCentriSubCosto
        '
        resources.ApplyResources(Me.ImageComboCentriSubCosto, "ImageComboCentriSubCosto")
        Me.ImageComboCentriSubCosto.Name = "ImageComboCentriSubCosto"
        Me.ImageComboCentriSubCosto.SelectedIndex = -1
        '
        'TextBoxNumeroBolla
        '
        resources.ApplyResources(Me.TextBoxNumeroBolla, "TextBoxNumeroBolla")
        Me.TextBoxNumeroBolla.Name = "TextBoxNumeroBolla"
        '
        'ImageComboCentriCosto
        '
        resources.ApplyResources(Me.ImageComboCentriCosto, "ImageComboCentriCosto")
        Me.ImageComboCentriCosto.Name = "ImageComboCentriCosto"
        Me.ImageComboCentriCosto.SelectedIndex = -1
        '
        'LabelFornitori
        '
        Me.LabelFornitori.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFornitori, "LabelFornitori")
        Me.LabelFornitori.Name = "LabelFornitori"
        '
        'LabelCentriSubSubCosto
        '
        Me.LabelCentriSubSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriSubSubCosto, "LabelCentriSubSubCosto")
        Me.LabelCentriSubSubCosto.Name = "LabelCentriSubSubCosto"
        '
        'LabelCentriCosto
        '
        Me.LabelCentriCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriCosto, "LabelCentriCosto")
        Me.LabelCentriCosto.Name = "LabelCentriCosto"
        '
        'LabelCentriSubCosto
        '
        Me.LabelCentriSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriSubCosto, "LabelCentriSubCosto")
        Me.LabelCentriSubCosto.Name = "LabelCentriSubCosto"
        '
        'ControlloControlliRemoti
        '
        Me.ControlloControlliRemoti.ListaIP = Nothing
        resources.ApplyResources(Me.ControlloControlliRemoti, "ControlloControlliRemoti")
        Me.ControlloControlliRemoti.Name = "ControlloControlliRemoti"
        Me.ControlloControlliRemoti.NomeNetBIOS = ""
        '
        'ModificaHardware300
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBoxDescrizioneHardware)
        Me.Controls.Add(Me.LabelDescrizioneHardware)
        Me.Controls.Add(Me.TabControlHardware)
        Me.Name = "ModificaHardware300"
        Me.TabControlHardware.ResumeLayout(False)
        Me.TabModello.ResumeLayout(False)
        Me.TabModello.PerformLayout()
        Me.TabDocumenti.ResumeLayout(False)
        Me.TabDocumenti.PerformLayout()
        Me.TabAssistenza.ResumeLayout(False)
        Me.TabAssistenza.PerformLayout()
        Me.GroupBoxGaranzia.ResumeLayout(False)
        Me.GroupBoxGaranzia.PerformLayout()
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
