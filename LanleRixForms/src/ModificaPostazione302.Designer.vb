Partial Class ModificaPostazione302
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  Non modificarla 
    'nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModificaPostazione302))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControlPostazione = New System.Windows.Forms.TabControl()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.ImageComboTipoPostazione = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipoPostazione = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoFax = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoFax = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoAbitazione2 = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoAbitazione2 = New System.Windows.Forms.Label()
        Me.TextBoxTelefono2 = New System.Windows.Forms.TextBox()
        Me.LabelTelefono2 = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoMobile = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoMobile = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoAbitazione = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoAbitazione = New System.Windows.Forms.Label()
        Me.ButtonInviaEMail = New System.Windows.Forms.Button()
        Me.TextBoxUtenteDominioAssociato = New System.Windows.Forms.TextBox()
        Me.LabelUtenteDominioAssociato = New System.Windows.Forms.Label()
        Me.TextBoxEMail = New System.Windows.Forms.TextBox()
        Me.LabelEMail = New System.Windows.Forms.Label()
        Me.TextBoxTelefono = New System.Windows.Forms.TextBox()
        Me.LabelTelefono = New System.Windows.Forms.Label()
        Me.TextBoxDescrizionePostazione = New System.Windows.Forms.TextBox()
        Me.LabelDescrizionePostazione = New System.Windows.Forms.Label()
        Me.TabPageCentriDiCosto = New System.Windows.Forms.TabPage()
        Me.TextBoxNotePostazione = New System.Windows.Forms.TextBox()
        Me.LabelNotePostazione = New System.Windows.Forms.Label()
        Me.ImageComboCentriSubSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboCentriSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboCentriCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelCentriSubSubCosto = New System.Windows.Forms.Label()
        Me.LabelCentriSubCosto = New System.Windows.Forms.Label()
        Me.LabelCentriCosto = New System.Windows.Forms.Label()
        Me.TabPageSLA = New System.Windows.Forms.TabPage()
        Me.CheckBoxAttivaAssistenza = New System.Windows.Forms.CheckBox()
        Me.LabelGruppiSupporto = New System.Windows.Forms.Label()
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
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
        Me.TabPageFlag = New System.Windows.Forms.TabPage()
        Me.ImageComboTipiFlag3Postazione = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiFlag2Postazione = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiFlag1Postazione = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelFlag3Postazione = New System.Windows.Forms.Label()
        Me.LabelFlag2Postazione = New System.Windows.Forms.Label()
        Me.TextBoxNoteFlag1Postazione = New System.Windows.Forms.TextBox()
        Me.LabelFlag1Postazione = New System.Windows.Forms.Label()
        Me.TextBoxNoteFlag3Postazione = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteFlag2Postazione = New System.Windows.Forms.TextBox()
        Me.TabPageAssistiti = New System.Windows.Forms.TabPage()
        Me.ButtonAggiornaTabellaAssistiti = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.GrigliaElencoAssistiti = New System.Windows.Forms.DataGridView()
        Me.LabelDescrizioneTabellaAssistiti = New System.Windows.Forms.Label()
        Me.ButtonRimuoviAssistito = New System.Windows.Forms.Button()
        Me.ButtonAggiungiAssistito = New System.Windows.Forms.Button()
        Me.TabPageAssistenti = New System.Windows.Forms.TabPage()
        Me.ButtonAggiornaTabellaAssistenti = New System.Windows.Forms.Button()
        Me.GrigliaElencoAssistenti = New System.Windows.Forms.DataGridView()
        Me.LabelDescrizioneTabellaAssistenti = New System.Windows.Forms.Label()
        Me.ButtonRimuoviAssistente = New System.Windows.Forms.Button()
        Me.ButtonAggiungiAssistente = New System.Windows.Forms.Button()
        Me.TabPageDocumenti = New System.Windows.Forms.TabPage()
        Me.LabelDescrizioneTabellaDocumenti = New System.Windows.Forms.Label()
        Me.ButtonEliminaDocumentoDaPostazione = New System.Windows.Forms.Button()
        Me.ButtonAggiungiDocumentoAPostazione = New System.Windows.Forms.Button()
        Me.ElencoDocumentiPostazione = New LanleRix.Forms.ElencoDocumenti()
        Me.PanelProgressBar = New System.Windows.Forms.Panel()
        Me.ProgressBarCaricamentoControlli = New System.Windows.Forms.ProgressBar()
        Me.TabControlPostazione.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageCentriDiCosto.SuspendLayout()
        Me.TabPageSLA.SuspendLayout()
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageFlag.SuspendLayout()
        Me.TabPageAssistiti.SuspendLayout()
        CType(Me.GrigliaElencoAssistiti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAssistenti.SuspendLayout()
        CType(Me.GrigliaElencoAssistenti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageDocumenti.SuspendLayout()
        Me.PanelProgressBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlPostazione
        '
        Me.TabControlPostazione.Controls.Add(Me.TabPageGenerale)
        Me.TabControlPostazione.Controls.Add(Me.TabPageCentriDiCosto)
        Me.TabControlPostazione.Controls.Add(Me.TabPageSLA)
        Me.TabControlPostazione.Controls.Add(Me.TabPageFlag)
        Me.TabControlPostazione.Controls.Add(Me.TabPageAssistiti)
        Me.TabControlPostazione.Controls.Add(Me.TabPageAssistenti)
        Me.TabControlPostazione.Controls.Add(Me.TabPageDocumenti)
        resources.ApplyResources(Me.TabControlPostazione, "TabControlPostazione")
        Me.TabControlPostazione.Name = "TabControlPostazione"
        Me.TabControlPostazione.SelectedIndex = 0
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.Controls.Add(Me.ImageComboTipoPostazione)
        Me.TabPageGenerale.Controls.Add(Me.LabelTipoPostazione)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefonoFax)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefonoFax)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefonoAbitazione2)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefonoAbitazione2)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefono2)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefono2)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefonoMobile)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefonoMobile)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefonoAbitazione)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefonoAbitazione)
        Me.TabPageGenerale.Controls.Add(Me.ButtonInviaEMail)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxUtenteDominioAssociato)
        Me.TabPageGenerale.Controls.Add(Me.LabelUtenteDominioAssociato)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxEMail)
        Me.TabPageGenerale.Controls.Add(Me.LabelEMail)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefono)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefono)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxDescrizionePostazione)
        Me.TabPageGenerale.Controls.Add(Me.LabelDescrizionePostazione)
        resources.ApplyResources(Me.TabPageGenerale, "TabPageGenerale")
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.UseVisualStyleBackColor = True
        '
        'ImageComboTipoPostazione
        '
        resources.ApplyResources(Me.ImageComboTipoPostazione, "ImageComboTipoPostazione")
        Me.ImageComboTipoPostazione.Name = "ImageComboTipoPostazione"
        Me.ImageComboTipoPostazione.SelectedIndex = -1
        '
        'LabelTipoPostazione
        '
        Me.LabelTipoPostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoPostazione, "LabelTipoPostazione")
        Me.LabelTipoPostazione.Name = "LabelTipoPostazione"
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
        'ButtonInviaEMail
        '
        resources.ApplyResources(Me.ButtonInviaEMail, "ButtonInviaEMail")
        Me.ButtonInviaEMail.Name = "ButtonInviaEMail"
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
        'TextBoxEMail
        '
        resources.ApplyResources(Me.TextBoxEMail, "TextBoxEMail")
        Me.TextBoxEMail.Name = "TextBoxEMail"
        '
        'LabelEMail
        '
        Me.LabelEMail.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelEMail, "LabelEMail")
        Me.LabelEMail.Name = "LabelEMail"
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
        'TabPageCentriDiCosto
        '
        Me.TabPageCentriDiCosto.Controls.Add(Me.TextBoxNotePostazione)
        Me.TabPageCentriDiCosto.Controls.Add(Me.LabelNotePostazione)
        Me.TabPageCentriDiCosto.Controls.Add(Me.ImageComboCentriSubSubCosto)
        Me.TabPageCentriDiCosto.Controls.Add(Me.ImageComboCentriSubCosto)
        Me.TabPageCentriDiCosto.Controls.Add(Me.ImageComboCentriCosto)
        Me.TabPageCentriDiCosto.Controls.Add(Me.LabelCentriSubSubCosto)
        Me.TabPageCentriDiCosto.Controls.Add(Me.LabelCentriSubCosto)
        Me.TabPageCentriDiCosto.Controls.Add(Me.LabelCentriCosto)
        resources.ApplyResources(Me.TabPageCentriDiCosto, "TabPageCentriDiCosto")
        Me.TabPageCentriDiCosto.Name = "TabPageCentriDiCosto"
        Me.TabPageCentriDiCosto.UseVisualStyleBackColor = True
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
        'TabPageSLA
        '
        Me.TabPageSLA.Controls.Add(Me.CheckBoxAttivaAssistenza)
        Me.TabPageSLA.Controls.Add(Me.LabelGruppiSupporto)
        Me.TabPageSLA.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.TabPageSLA.Controls.Add(Me.ImageComboTipiCopertura)
        Me.TabPageSLA.Controls.Add(Me.ImageComboTipiPriorità)
        Me.TabPageSLA.Controls.Add(Me.ImageComboContratti)
        Me.TabPageSLA.Controls.Add(Me.PictureBoxGraficoNascostoVietato)
        Me.TabPageSLA.Controls.Add(Me.PictureBoxGraficoNascosto)
        Me.TabPageSLA.Controls.Add(Me.PictureBoxGrafico)
        Me.TabPageSLA.Controls.Add(Me.LabelTipoContratto)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiFix1)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiFix2)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiResponse1)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiResponse2)
        Me.TabPageSLA.Controls.Add(Me.LabelTipiCopertura)
        Me.TabPageSLA.Controls.Add(Me.LabelTipiPriorità)
        Me.TabPageSLA.Controls.Add(Me.LabelContratti)
        resources.ApplyResources(Me.TabPageSLA, "TabPageSLA")
        Me.TabPageSLA.Name = "TabPageSLA"
        Me.TabPageSLA.UseVisualStyleBackColor = True
        '
        'CheckBoxAttivaAssistenza
        '
        Me.CheckBoxAttivaAssistenza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxAttivaAssistenza, "CheckBoxAttivaAssistenza")
        Me.CheckBoxAttivaAssistenza.Name = "CheckBoxAttivaAssistenza"
        Me.CheckBoxAttivaAssistenza.UseVisualStyleBackColor = False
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
        'TabPageFlag
        '
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag3Postazione)
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag2Postazione)
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag1Postazione)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag3Postazione)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag2Postazione)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag1Postazione)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag1Postazione)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag3Postazione)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag2Postazione)
        resources.ApplyResources(Me.TabPageFlag, "TabPageFlag")
        Me.TabPageFlag.Name = "TabPageFlag"
        Me.TabPageFlag.UseVisualStyleBackColor = True
        '
        'ImageComboTipiFlag3Postazione
        '
        resources.ApplyResources(Me.ImageComboTipiFlag3Postazione, "ImageComboTipiFlag3Postazione")
        Me.ImageComboTipiFlag3Postazione.Name = "ImageComboTipiFlag3Postazione"
        Me.ImageComboTipiFlag3Postazione.SelectedIndex = -1
        '
        'ImageComboTipiFlag2Postazione
        '
        resources.ApplyResources(Me.ImageComboTipiFlag2Postazione, "ImageComboTipiFlag2Postazione")
        Me.ImageComboTipiFlag2Postazione.Name = "ImageComboTipiFlag2Postazione"
        Me.ImageComboTipiFlag2Postazione.SelectedIndex = -1
        '
        'ImageComboTipiFlag1Postazione
        '
        resources.ApplyResources(Me.ImageComboTipiFlag1Postazione, "ImageComboTipiFlag1Postazione")
        Me.ImageComboTipiFlag1Postazione.Name = "ImageComboTipiFlag1Postazione"
        Me.ImageComboTipiFlag1Postazione.SelectedIndex = -1
        '
        'LabelFlag3Postazione
        '
        Me.LabelFlag3Postazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag3Postazione, "LabelFlag3Postazione")
        Me.LabelFlag3Postazione.Name = "LabelFlag3Postazione"
        '
        'LabelFlag2Postazione
        '
        Me.LabelFlag2Postazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag2Postazione, "LabelFlag2Postazione")
        Me.LabelFlag2Postazione.Name = "LabelFlag2Postazione"
        '
        'TextBoxNoteFlag1Postazione
        '
        resources.ApplyResources(Me.TextBoxNoteFlag1Postazione, "TextBoxNoteFlag1Postazione")
        Me.TextBoxNoteFlag1Postazione.Name = "TextBoxNoteFlag1Postazione"
        '
        'LabelFlag1Postazione
        '
        Me.LabelFlag1Postazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag1Postazione, "LabelFlag1Postazione")
        Me.LabelFlag1Postazione.Name = "LabelFlag1Postazione"
        '
        'TextBoxNoteFlag3Postazione
        '
        resources.ApplyResources(Me.TextBoxNoteFlag3Postazione, "TextBoxNoteFlag3Postazione")
        Me.TextBoxNoteFlag3Postazione.Name = "TextBoxNoteFlag3Postazione"
        '
        'TextBoxNoteFlag2Postazione
        '
        resources.ApplyResources(Me.TextBoxNoteFlag2Postazione, "TextBoxNoteFlag2Postazione")
        Me.TextBoxNoteFlag2Postazione.Name = "TextBoxNoteFlag2Postazione"
        '
        'TabPageAssistiti
        '
        Me.TabPageAssistiti.Controls.Add(Me.ButtonAggiornaTabellaAssistiti)
        Me.TabPageAssistiti.Controls.Add(Me.GrigliaElencoAssistiti)
        Me.TabPageAssistiti.Controls.Add(Me.LabelDescrizioneTabellaAssistiti)
        Me.TabPageAssistiti.Controls.Add(Me.ButtonRimuoviAssistito)
        Me.TabPageAssistiti.Controls.Add(Me.ButtonAggiungiAssistito)
        resources.ApplyResources(Me.TabPageAssistiti, "TabPageAssistiti")
        Me.TabPageAssistiti.Name = "TabPageAssistiti"
        Me.TabPageAssistiti.UseVisualStyleBackColor = True
        '
        'ButtonAggiornaTabellaAssistiti
        '
        resources.ApplyResources(Me.ButtonAggiornaTabellaAssistiti, "ButtonAggiornaTabellaAssistiti")
        Me.ButtonAggiornaTabellaAssistiti.ImageList = Me.ImageListBottoni
        Me.ButtonAggiornaTabellaAssistiti.Name = "ButtonAggiornaTabellaAssistiti"
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(1, "Aggiungi")
        Me.ImageListBottoni.Images.SetKeyName(2, "Allega")
        Me.ImageListBottoni.Images.SetKeyName(3, "Aggiorna")
        '
        'GrigliaElencoAssistiti
        '
        Me.GrigliaElencoAssistiti.AllowUserToAddRows = False
        Me.GrigliaElencoAssistiti.AllowUserToDeleteRows = False
        Me.GrigliaElencoAssistiti.AllowUserToOrderColumns = True
        Me.GrigliaElencoAssistiti.AllowUserToResizeRows = False
        Me.GrigliaElencoAssistiti.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaElencoAssistiti.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GrigliaElencoAssistiti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaElencoAssistiti.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.GrigliaElencoAssistiti, "GrigliaElencoAssistiti")
        Me.GrigliaElencoAssistiti.MultiSelect = False
        Me.GrigliaElencoAssistiti.Name = "GrigliaElencoAssistiti"
        Me.GrigliaElencoAssistiti.RowHeadersVisible = False
        Me.GrigliaElencoAssistiti.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaElencoAssistiti.RowTemplate.Height = 17
        Me.GrigliaElencoAssistiti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'LabelDescrizioneTabellaAssistiti
        '
        Me.LabelDescrizioneTabellaAssistiti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneTabellaAssistiti, "LabelDescrizioneTabellaAssistiti")
        Me.LabelDescrizioneTabellaAssistiti.Name = "LabelDescrizioneTabellaAssistiti"
        '
        'ButtonRimuoviAssistito
        '
        resources.ApplyResources(Me.ButtonRimuoviAssistito, "ButtonRimuoviAssistito")
        Me.ButtonRimuoviAssistito.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviAssistito.Name = "ButtonRimuoviAssistito"
        '
        'ButtonAggiungiAssistito
        '
        resources.ApplyResources(Me.ButtonAggiungiAssistito, "ButtonAggiungiAssistito")
        Me.ButtonAggiungiAssistito.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiAssistito.Name = "ButtonAggiungiAssistito"
        '
        'TabPageAssistenti
        '
        Me.TabPageAssistenti.Controls.Add(Me.ButtonAggiornaTabellaAssistenti)
        Me.TabPageAssistenti.Controls.Add(Me.GrigliaElencoAssistenti)
        Me.TabPageAssistenti.Controls.Add(Me.LabelDescrizioneTabellaAssistenti)
        Me.TabPageAssistenti.Controls.Add(Me.ButtonRimuoviAssistente)
        Me.TabPageAssistenti.Controls.Add(Me.ButtonAggiungiAssistente)
        resources.ApplyResources(Me.TabPageAssistenti, "TabPageAssistenti")
        Me.TabPageAssistenti.Name = "TabPageAssistenti"
        Me.TabPageAssistenti.UseVisualStyleBackColor = True
        '
        'ButtonAggiornaTabellaAssistenti
        '
        resources.ApplyResources(Me.ButtonAggiornaTabellaAssistenti, "ButtonAggiornaTabellaAssistenti")
        Me.ButtonAggiornaTabellaAssistenti.ImageList = Me.ImageListBottoni
        Me.ButtonAggiornaTabellaAssistenti.Name = "ButtonAggiornaTabellaAssistenti"
        '
        'GrigliaElencoAssistenti
        '
        Me.GrigliaElencoAssistenti.AllowUserToAddRows = False
        Me.GrigliaElencoAssistenti.AllowUserToDeleteRows = False
        Me.GrigliaElencoAssistenti.AllowUserToOrderColumns = True
        Me.GrigliaElencoAssistenti.AllowUserToResizeRows = False
        Me.GrigliaElencoAssistenti.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaElencoAssistenti.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.GrigliaElencoAssistenti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaElencoAssistenti.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.GrigliaElencoAssistenti, "GrigliaElencoAssistenti")
        Me.GrigliaElencoAssistenti.MultiSelect = False
        Me.GrigliaElencoAssistenti.Name = "GrigliaElencoAssistenti"
        Me.GrigliaElencoAssistenti.RowHeadersVisible = False
        Me.GrigliaElencoAssistenti.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaElencoAssistenti.RowTemplate.Height = 17
        Me.GrigliaElencoAssistenti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'LabelDescrizioneTabellaAssistenti
        '
        Me.LabelDescrizioneTabellaAssistenti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneTabellaAssistenti, "LabelDescrizioneTabellaAssistenti")
        Me.LabelDescrizioneTabellaAssistenti.Name = "LabelDescrizioneTabellaAssistenti"
        '
        'ButtonRimuoviAssistente
        '
        resources.ApplyResources(Me.ButtonRimuoviAssistente, "ButtonRimuoviAssistente")
        Me.ButtonRimuoviAssistente.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviAssistente.Name = "ButtonRimuoviAssistente"
        '
        'ButtonAggiungiAssistente
        '
        resources.ApplyResources(Me.ButtonAggiungiAssistente, "ButtonAggiungiAssistente")
        Me.ButtonAggiungiAssistente.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiAssistente.Name = "ButtonAggiungiAssistente"
        '
        'TabPageDocumenti
        '
        Me.TabPageDocumenti.Controls.Add(Me.LabelDescrizioneTabellaDocumenti)
        Me.TabPageDocumenti.Controls.Add(Me.ButtonEliminaDocumentoDaPostazione)
        Me.TabPageDocumenti.Controls.Add(Me.ButtonAggiungiDocumentoAPostazione)
        Me.TabPageDocumenti.Controls.Add(Me.ElencoDocumentiPostazione)
        resources.ApplyResources(Me.TabPageDocumenti, "TabPageDocumenti")
        Me.TabPageDocumenti.Name = "TabPageDocumenti"
        Me.TabPageDocumenti.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneTabellaDocumenti
        '
        Me.LabelDescrizioneTabellaDocumenti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneTabellaDocumenti, "LabelDescrizioneTabellaDocumenti")
        Me.LabelDescrizioneTabellaDocumenti.Name = "LabelDescrizioneTabellaDocumenti"
        '
        'ButtonEliminaDocumentoDaPostazione
        '
        resources.ApplyResources(Me.ButtonEliminaDocumentoDaPostazione, "ButtonEliminaDocumentoDaPostazione")
        Me.ButtonEliminaDocumentoDaPostazione.ImageList = Me.ImageListBottoni
        Me.ButtonEliminaDocumentoDaPostazione.Name = "ButtonEliminaDocumentoDaPostazione"
        '
        'ButtonAggiungiDocumentoAPostazione
        '
        resources.ApplyResources(Me.ButtonAggiungiDocumentoAPostazione, "ButtonAggiungiDocumentoAPostazione")
        Me.ButtonAggiungiDocumentoAPostazione.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiDocumentoAPostazione.Name = "ButtonAggiungiDocumentoAPostazione"
        '
        'ElencoDocumentiPostazione
        '
        resources.ApplyResources(Me.ElencoDocumentiPostazione, "ElencoDocumentiPostazione")
        Me.ElencoDocumentiPostazione.Name = "ElencoDocumentiPostazione"
        '
        'PanelProgressBar
        '
        resources.ApplyResources(Me.PanelProgressBar, "PanelProgressBar")
        Me.PanelProgressBar.Controls.Add(Me.ProgressBarCaricamentoControlli)
        Me.PanelProgressBar.Name = "PanelProgressBar"
        '
        'ProgressBarCaricamentoControlli
        '
        resources.ApplyResources(Me.ProgressBarCaricamentoControlli, "ProgressBarCaricamentoControlli")
        Me.ProgressBarCaricamentoControlli.Name = "ProgressBarCaricamentoControlli"
        '
        'ModificaPostazione302
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlPostazione)
        Me.Controls.Add(Me.PanelProgressBar)
        Me.Name = "ModificaPostazione302"
        Me.TabControlPostazione.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageGenerale.PerformLayout()
        Me.TabPageCentriDiCosto.ResumeLayout(False)
        Me.TabPageCentriDiCosto.PerformLayout()
        Me.TabPageSLA.ResumeLayout(False)
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageFlag.ResumeLayout(False)
        Me.TabPageFlag.PerformLayout()
        Me.TabPageAssistiti.ResumeLayout(False)
        CType(Me.GrigliaElencoAssistiti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAssistenti.ResumeLayout(False)
        CType(Me.GrigliaElencoAssistenti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageDocumenti.ResumeLayout(False)
        Me.PanelProgressBar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
