Partial Class FormMDIMain
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMDIMain))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StrisciaMenuPrincipale = New System.Windows.Forms.MenuStrip()
        Me.MainMenuStripFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripFileNuovaConnessione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripFileFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MainMenuStripFileApri = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripFileSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripFileFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MainMenuStripFileEsci = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripVisualizza = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripVisualizzaCerca = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripVisualizzaFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MainMenuStripVisualizzaMostraGrafico = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripVisualizzaAnteprimaDiStampa = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripStrumenti = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripStrumentiCreaDataBase = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripStrumentiFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MainMenuStripStrumentiImportaDatiEsterni = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripStrumentiFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MainMenuStripStrumentiLanleRixUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripStrumentiGestioneConnettori = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripStrumentiGestioneConnettoriOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripStrumentiFiller3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MainMenuStripStrumentiOpzioni = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripFinestre = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripFinestreCascata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripFinestreAffiancaOrizzontalmente = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripFinestreAffiancaVerticalmente = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripFinestreDisponiIcone = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MainMenuStripFinestreChiudiTutte = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripAiuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripAiutoGuida = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripAiutoSommario = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripAiutoIndice = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripAiutoCerca = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStripAiutoFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MainMenuStripAiutoInformazioniSu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripBottoni = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonStruttura = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonNuovaConnessione = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonApri = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSalvaTabella = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonOpzioni = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonCerca = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonMostraGrafico = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAnteprimaDiStampa = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripComboBoxFontCorrente = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripTextBoxDimensioneFont = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButtonBold = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonItalic = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonUnderline = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonBorder = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButtonAllineamentoOrizzontale = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemAllineamentoSinistra = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAllineamentoCentro = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAllineamentoDestra = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButtonAllineamentoVerticale = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemAllineamentoAlto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAllineamentoMedio = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAllineamentoBasso = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButtonForegroundColor = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonBackgroundColor = New System.Windows.Forms.ToolStripButton()
        Me.StatusBarPrincipale = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanelOperatore = New System.Windows.Forms.StatusBarPanel()
        Me.ProgressBarCaricamentoDati = New System.Windows.Forms.ProgressBar()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.IconaControlloRemotoPredefinita = New System.Windows.Forms.PictureBox()
        Me.Asset1 = New LanleRix.Struttura.Asset()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StrisciaMenuPrincipale.SuspendLayout()
        Me.ToolStripBottoni.SuspendLayout()
        CType(Me.StatusBarPanelOperatore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IconaControlloRemotoPredefinita, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1.ContentPanel
        '
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        '
        'ToolStripContainer1
        '
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.StrisciaMenuPrincipale)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStripBottoni)
        '
        'StrisciaMenuPrincipale
        '
        resources.ApplyResources(Me.StrisciaMenuPrincipale, "StrisciaMenuPrincipale")
        Me.StrisciaMenuPrincipale.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainMenuStripFile, Me.MainMenuStripVisualizza, Me.MainMenuStripStrumenti, Me.MainMenuStripQuery, Me.MainMenuStripFinestre, Me.MainMenuStripAiuto})
        Me.StrisciaMenuPrincipale.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.StrisciaMenuPrincipale.MdiWindowListItem = Me.MainMenuStripFinestre
        Me.StrisciaMenuPrincipale.Name = "StrisciaMenuPrincipale"
        '
        'MainMenuStripFile
        '
        Me.MainMenuStripFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainMenuStripFileNuovaConnessione, Me.MainMenuStripFileFiller1, Me.MainMenuStripFileApri, Me.MainMenuStripFileSalva, Me.MainMenuStripFileFiller2, Me.MainMenuStripFileEsci})
        Me.MainMenuStripFile.Name = "MainMenuStripFile"
        resources.ApplyResources(Me.MainMenuStripFile, "MainMenuStripFile")
        '
        'MainMenuStripFileNuovaConnessione
        '
        Me.MainMenuStripFileNuovaConnessione.Image = My.Resources.Resources.ICONA_CONNESSIONE
        Me.MainMenuStripFileNuovaConnessione.Name = "MainMenuStripFileNuovaConnessione"
        resources.ApplyResources(Me.MainMenuStripFileNuovaConnessione, "MainMenuStripFileNuovaConnessione")
        '
        'MainMenuStripFileFiller1
        '
        Me.MainMenuStripFileFiller1.Name = "MainMenuStripFileFiller1"
        resources.ApplyResources(Me.MainMenuStripFileFiller1, "MainMenuStripFileFiller1")
        '
        'MainMenuStripFileApri
        '
        Me.MainMenuStripFileApri.Image = My.Resources.Resources.ICONA_CARTELLA_APERTA
        Me.MainMenuStripFileApri.Name = "MainMenuStripFileApri"
        resources.ApplyResources(Me.MainMenuStripFileApri, "MainMenuStripFileApri")
        '
        'MainMenuStripFileSalva
        '
        Me.MainMenuStripFileSalva.Image = My.Resources.Resources.ICONA_SALVA
        Me.MainMenuStripFileSalva.Name = "MainMenuStripFileSalva"
        resources.ApplyResources(Me.MainMenuStripFileSalva, "MainMenuStripFileSalva")
        '
        'MainMenuStripFileFiller2
        '
        Me.MainMenuStripFileFiller2.Name = "MainMenuStripFileFiller2"
        resources.ApplyResources(Me.MainMenuStripFileFiller2, "MainMenuStripFileFiller2")
        '
        'MainMenuStripFileEsci
        '
        Me.MainMenuStripFileEsci.Name = "MainMenuStripFileEsci"
        resources.ApplyResources(Me.MainMenuStripFileEsci, "MainMenuStripFileEsci")
        '
        'MainMenuStripVisualizza
        '
        Me.MainMenuStripVisualizza.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainMenuStripVisualizzaCerca, Me.MainMenuStripVisualizzaFiller1, Me.MainMenuStripVisualizzaMostraGrafico, Me.MainMenuStripVisualizzaAnteprimaDiStampa})
        Me.MainMenuStripVisualizza.Name = "MainMenuStripVisualizza"
        resources.ApplyResources(Me.MainMenuStripVisualizza, "MainMenuStripVisualizza")
        '
        'MainMenuStripVisualizzaCerca
        '
        Me.MainMenuStripVisualizzaCerca.Image = My.Resources.Resources.ICONA_TROVA
        Me.MainMenuStripVisualizzaCerca.Name = "MainMenuStripVisualizzaCerca"
        resources.ApplyResources(Me.MainMenuStripVisualizzaCerca, "MainMenuStripVisualizzaCerca")
        '
        'MainMenuStripVisualizzaFiller1
        '
        Me.MainMenuStripVisualizzaFiller1.Name = "MainMenuStripVisualizzaFiller1"
        resources.ApplyResources(Me.MainMenuStripVisualizzaFiller1, "MainMenuStripVisualizzaFiller1")
        '
        'MainMenuStripVisualizzaMostraGrafico
        '
        Me.MainMenuStripVisualizzaMostraGrafico.Image = My.Resources.Resources.ICONA_MOSTRA_GRAFICO
        Me.MainMenuStripVisualizzaMostraGrafico.Name = "MainMenuStripVisualizzaMostraGrafico"
        resources.ApplyResources(Me.MainMenuStripVisualizzaMostraGrafico, "MainMenuStripVisualizzaMostraGrafico")
        '
        'MainMenuStripVisualizzaAnteprimaDiStampa
        '
        Me.MainMenuStripVisualizzaAnteprimaDiStampa.Image = My.Resources.Resources.ICONA_MOSTRA_ANTEPRIMA
        Me.MainMenuStripVisualizzaAnteprimaDiStampa.Name = "MainMenuStripVisualizzaAnteprimaDiStampa"
        resources.ApplyResources(Me.MainMenuStripVisualizzaAnteprimaDiStampa, "MainMenuStripVisualizzaAnteprimaDiStampa")
        '
        'MainMenuStripStrumenti
        '
        Me.MainMenuStripStrumenti.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainMenuStripStrumentiCreaDataBase, Me.MainMenuStripStrumentiFiller1, Me.MainMenuStripStrumentiImportaDatiEsterni, Me.MainMenuStripStrumentiFiller2, Me.MainMenuStripStrumentiLanleRixUpdate, Me.MainMenuStripStrumentiGestioneConnettori, Me.MainMenuStripStrumentiGestioneConnettoriOpen, Me.MainMenuStripStrumentiFiller3, Me.MainMenuStripStrumentiOpzioni})
        Me.MainMenuStripStrumenti.Name = "MainMenuStripStrumenti"
        resources.ApplyResources(Me.MainMenuStripStrumenti, "MainMenuStripStrumenti")
        '
        'MainMenuStripStrumentiCreaDataBase
        '
        Me.MainMenuStripStrumentiCreaDataBase.Name = "MainMenuStripStrumentiCreaDataBase"
        resources.ApplyResources(Me.MainMenuStripStrumentiCreaDataBase, "MainMenuStripStrumentiCreaDataBase")
        '
        'MainMenuStripStrumentiFiller1
        '
        Me.MainMenuStripStrumentiFiller1.Name = "MainMenuStripStrumentiFiller1"
        resources.ApplyResources(Me.MainMenuStripStrumentiFiller1, "MainMenuStripStrumentiFiller1")
        '
        'MainMenuStripStrumentiImportaDatiEsterni
        '
        Me.MainMenuStripStrumentiImportaDatiEsterni.Name = "MainMenuStripStrumentiImportaDatiEsterni"
        resources.ApplyResources(Me.MainMenuStripStrumentiImportaDatiEsterni, "MainMenuStripStrumentiImportaDatiEsterni")
        '
        'MainMenuStripStrumentiFiller2
        '
        Me.MainMenuStripStrumentiFiller2.Name = "MainMenuStripStrumentiFiller2"
        resources.ApplyResources(Me.MainMenuStripStrumentiFiller2, "MainMenuStripStrumentiFiller2")
        '
        'MainMenuStripStrumentiLanleRixUpdate
        '
        Me.MainMenuStripStrumentiLanleRixUpdate.Name = "MainMenuStripStrumentiLanleRixUpdate"
        resources.ApplyResources(Me.MainMenuStripStrumentiLanleRixUpdate, "MainMenuStripStrumentiLanleRixUpdate")
        '
        'MainMenuStripStrumentiGestioneConnettori
        '
        Me.MainMenuStripStrumentiGestioneConnettori.Image = My.Resources.Resources.ICONA_ESEGUI_COME_AMMINISTRATORE
        Me.MainMenuStripStrumentiGestioneConnettori.Name = "MainMenuStripStrumentiGestioneConnettori"
        resources.ApplyResources(Me.MainMenuStripStrumentiGestioneConnettori, "MainMenuStripStrumentiGestioneConnettori")
        '
        'MainMenuStripStrumentiGestioneConnettoriOpen
        '
        Me.MainMenuStripStrumentiGestioneConnettoriOpen.Image = My.Resources.Resources.ICONA_ESEGUI_COME_AMMINISTRATORE
        Me.MainMenuStripStrumentiGestioneConnettoriOpen.Name = "MainMenuStripStrumentiGestioneConnettoriOpen"
        resources.ApplyResources(Me.MainMenuStripStrumentiGestioneConnettoriOpen, "MainMenuStripStrumentiGestioneConnettoriOpen")
        '
        'MainMenuStripStrumentiFiller3
        '
        Me.MainMenuStripStrumentiFiller3.Name = "MainMenuStripStrumentiFiller3"
        resources.ApplyResources(Me.MainMenuStripStrumentiFiller3, "MainMenuStripStrumentiFiller3")
        '
        'MainMenuStripStrumentiOpzioni
        '
        Me.MainMenuStripStrumentiOpzioni.Image = My.Resources.Resources.ICONA_OPZIONI
        Me.MainMenuStripStrumentiOpzioni.Name = "MainMenuStripStrumentiOpzioni"
        resources.ApplyResources(Me.MainMenuStripStrumentiOpzioni, "MainMenuStripStrumentiOpzioni")
        '
        'MainMenuStripQuery
        '
        Me.MainMenuStripQuery.Name = "MainMenuStripQuery"
        resources.ApplyResources(Me.MainMenuStripQuery, "MainMenuStripQuery")
        '
        'MainMenuStripFinestre
        '
        Me.MainMenuStripFinestre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainMenuStripFinestreCascata, Me.MainMenuStripFinestreAffiancaOrizzontalmente, Me.MainMenuStripFinestreAffiancaVerticalmente, Me.MainMenuStripFinestreDisponiIcone, Me.ToolStripMenuItem1, Me.MainMenuStripFinestreChiudiTutte})
        Me.MainMenuStripFinestre.Name = "MainMenuStripFinestre"
        resources.ApplyResources(Me.MainMenuStripFinestre, "MainMenuStripFinestre")
        '
        'MainMenuStripFinestreCascata
        '
        Me.MainMenuStripFinestreCascata.Image = My.Resources.Resources.ICONA_FINESTRE_DISPONI_A_CASCATA
        Me.MainMenuStripFinestreCascata.Name = "MainMenuStripFinestreCascata"
        resources.ApplyResources(Me.MainMenuStripFinestreCascata, "MainMenuStripFinestreCascata")
        '
        'MainMenuStripFinestreAffiancaOrizzontalmente
        '
        Me.MainMenuStripFinestreAffiancaOrizzontalmente.Image = My.Resources.Resources.ICONA_FINESTRE_AFFIANCA_ORIZZONTALMENTE
        resources.ApplyResources(Me.MainMenuStripFinestreAffiancaOrizzontalmente, "MainMenuStripFinestreAffiancaOrizzontalmente")
        Me.MainMenuStripFinestreAffiancaOrizzontalmente.Name = "MainMenuStripFinestreAffiancaOrizzontalmente"
        '
        'MainMenuStripFinestreAffiancaVerticalmente
        '
        Me.MainMenuStripFinestreAffiancaVerticalmente.Image = My.Resources.Resources.ICONA_FINESTRE_AFFIANCA_VERTICALMENTE
        Me.MainMenuStripFinestreAffiancaVerticalmente.Name = "MainMenuStripFinestreAffiancaVerticalmente"
        resources.ApplyResources(Me.MainMenuStripFinestreAffiancaVerticalmente, "MainMenuStripFinestreAffiancaVerticalmente")
        '
        'MainMenuStripFinestreDisponiIcone
        '
        Me.MainMenuStripFinestreDisponiIcone.Name = "MainMenuStripFinestreDisponiIcone"
        resources.ApplyResources(Me.MainMenuStripFinestreDisponiIcone, "MainMenuStripFinestreDisponiIcone")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MainMenuStripFinestreChiudiTutte
        '
        Me.MainMenuStripFinestreChiudiTutte.Name = "MainMenuStripFinestreChiudiTutte"
        resources.ApplyResources(Me.MainMenuStripFinestreChiudiTutte, "MainMenuStripFinestreChiudiTutte")
        '
        'MainMenuStripAiuto
        '
        Me.MainMenuStripAiuto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainMenuStripAiutoGuida, Me.MainMenuStripAiutoSommario, Me.MainMenuStripAiutoIndice, Me.MainMenuStripAiutoCerca, Me.MainMenuStripAiutoFiller1, Me.MainMenuStripAiutoInformazioniSu})
        Me.MainMenuStripAiuto.Name = "MainMenuStripAiuto"
        resources.ApplyResources(Me.MainMenuStripAiuto, "MainMenuStripAiuto")
        '
        'MainMenuStripAiutoGuida
        '
        Me.MainMenuStripAiutoGuida.Image = My.Resources.Resources.ICONA_GUIDA_IN_LINEA
        Me.MainMenuStripAiutoGuida.Name = "MainMenuStripAiutoGuida"
        resources.ApplyResources(Me.MainMenuStripAiutoGuida, "MainMenuStripAiutoGuida")
        '
        'MainMenuStripAiutoSommario
        '
        Me.MainMenuStripAiutoSommario.Image = My.Resources.Resources.ICONA_GUIDA_IN_LINEA_SOMMARIO
        Me.MainMenuStripAiutoSommario.Name = "MainMenuStripAiutoSommario"
        resources.ApplyResources(Me.MainMenuStripAiutoSommario, "MainMenuStripAiutoSommario")
        '
        'MainMenuStripAiutoIndice
        '
        Me.MainMenuStripAiutoIndice.Image = My.Resources.Resources.ICONA_GUIDA_IN_LINEA_INDICE
        Me.MainMenuStripAiutoIndice.Name = "MainMenuStripAiutoIndice"
        resources.ApplyResources(Me.MainMenuStripAiutoIndice, "MainMenuStripAiutoIndice")
        '
        'MainMenuStripAiutoCerca
        '
        Me.MainMenuStripAiutoCerca.Image = My.Resources.Resources.ICONA_GUIDA_IN_LINEA_CERCA
        Me.MainMenuStripAiutoCerca.Name = "MainMenuStripAiutoCerca"
        resources.ApplyResources(Me.MainMenuStripAiutoCerca, "MainMenuStripAiutoCerca")
        '
        'MainMenuStripAiutoFiller1
        '
        Me.MainMenuStripAiutoFiller1.Name = "MainMenuStripAiutoFiller1"
        resources.ApplyResources(Me.MainMenuStripAiutoFiller1, "MainMenuStripAiutoFiller1")
        '
        'MainMenuStripAiutoInformazioniSu
        '
        Me.MainMenuStripAiutoInformazioniSu.Name = "MainMenuStripAiutoInformazioniSu"
        resources.ApplyResources(Me.MainMenuStripAiutoInformazioniSu, "MainMenuStripAiutoInformazioniSu")
        '
        'ToolStripBottoni
        '
        resources.ApplyResources(Me.ToolStripBottoni, "ToolStripBottoni")
        Me.ToolStripBottoni.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripBottoni.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator3, Me.ToolStripButtonStruttura, Me.ToolStripButtonNuovaConnessione, Me.ToolStripSeparator4, Me.ToolStripButtonApri, Me.ToolStripButtonSalvaTabella, Me.ToolStripSeparator1, Me.ToolStripButtonOpzioni, Me.ToolStripButtonCerca, Me.ToolStripSeparator2, Me.ToolStripButtonMostraGrafico, Me.ToolStripButtonAnteprimaDiStampa, Me.ToolStripComboBoxFontCorrente, Me.ToolStripTextBoxDimensioneFont, Me.ToolStripButtonBold, Me.ToolStripButtonItalic, Me.ToolStripButtonUnderline, Me.ToolStripButtonBorder, Me.ToolStripDropDownButtonAllineamentoOrizzontale, Me.ToolStripDropDownButtonAllineamentoVerticale, Me.ToolStripButtonForegroundColor, Me.ToolStripButtonBackgroundColor})
        Me.ToolStripBottoni.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStripBottoni.Name = "ToolStripBottoni"
        Me.ToolStripBottoni.Stretch = True
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripButtonStruttura
        '
        Me.ToolStripButtonStruttura.Checked = True
        Me.ToolStripButtonStruttura.CheckOnClick = True
        Me.ToolStripButtonStruttura.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripButtonStruttura.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonStruttura.Image = My.Resources.Resources.ICONA_MOSTRA_STRUTTURA
        Me.ToolStripButtonStruttura.Name = "ToolStripButtonStruttura"
        resources.ApplyResources(Me.ToolStripButtonStruttura, "ToolStripButtonStruttura")
        '
        'ToolStripButtonNuovaConnessione
        '
        Me.ToolStripButtonNuovaConnessione.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNuovaConnessione.Image = My.Resources.Resources.ICONA_CONNESSIONE
        Me.ToolStripButtonNuovaConnessione.Name = "ToolStripButtonNuovaConnessione"
        resources.ApplyResources(Me.ToolStripButtonNuovaConnessione, "ToolStripButtonNuovaConnessione")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'ToolStripButtonApri
        '
        Me.ToolStripButtonApri.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonApri.Image = My.Resources.Resources.ICONA_CARTELLA_APERTA
        Me.ToolStripButtonApri.Name = "ToolStripButtonApri"
        resources.ApplyResources(Me.ToolStripButtonApri, "ToolStripButtonApri")
        '
        'ToolStripButtonSalvaTabella
        '
        Me.ToolStripButtonSalvaTabella.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSalvaTabella.Image = My.Resources.Resources.ICONA_SALVA
        Me.ToolStripButtonSalvaTabella.Name = "ToolStripButtonSalvaTabella"
        resources.ApplyResources(Me.ToolStripButtonSalvaTabella, "ToolStripButtonSalvaTabella")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripButtonOpzioni
        '
        Me.ToolStripButtonOpzioni.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOpzioni.Image = My.Resources.Resources.ICONA_OPZIONI
        Me.ToolStripButtonOpzioni.Name = "ToolStripButtonOpzioni"
        resources.ApplyResources(Me.ToolStripButtonOpzioni, "ToolStripButtonOpzioni")
        '
        'ToolStripButtonCerca
        '
        Me.ToolStripButtonCerca.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCerca.Image = My.Resources.Resources.ICONA_TROVA
        Me.ToolStripButtonCerca.Name = "ToolStripButtonCerca"
        resources.ApplyResources(Me.ToolStripButtonCerca, "ToolStripButtonCerca")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripButtonMostraGrafico
        '
        Me.ToolStripButtonMostraGrafico.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMostraGrafico.Image = My.Resources.Resources.ICONA_MOSTRA_GRAFICO
        Me.ToolStripButtonMostraGrafico.Name = "ToolStripButtonMostraGrafico"
        resources.ApplyResources(Me.ToolStripButtonMostraGrafico, "ToolStripButtonMostraGrafico")
        '
        'ToolStripButtonAnteprimaDiStampa
        '
        Me.ToolStripButtonAnteprimaDiStampa.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAnteprimaDiStampa.Image = My.Resources.Resources.ICONA_MOSTRA_ANTEPRIMA
        Me.ToolStripButtonAnteprimaDiStampa.Name = "ToolStripButtonAnteprimaDiStampa"
        resources.ApplyResources(Me.ToolStripButtonAnteprimaDiStampa, "ToolStripButtonAnteprimaDiStampa")
        '
        'ToolStripComboBoxFontCorrente
        '
        Me.ToolStripComboBoxFontCorrente.Name = "ToolStripComboBoxFontCorrente"
        resources.ApplyResources(Me.ToolStripComboBoxFontCorrente, "ToolStripComboBoxFontCorrente")
        '
        'ToolStripTextBoxDimensioneFont
        '
        Me.ToolStripTextBoxDimensioneFont.Name = "ToolStripTextBoxDimensioneFont"
        resources.ApplyResources(Me.ToolStripTextBoxDimensioneFont, "ToolStripTextBoxDimensioneFont")
        '
        'ToolStripButtonBold
        '
        Me.ToolStripButtonBold.CheckOnClick = True
        Me.ToolStripButtonBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBold.Image = My.Resources.Resources.ICONA_CONTROLLI_GRAFICI_FONT_BOLD
        Me.ToolStripButtonBold.Name = "ToolStripButtonBold"
        resources.ApplyResources(Me.ToolStripButtonBold, "ToolStripButtonBold")
        '
        'ToolStripButtonItalic
        '
        Me.ToolStripButtonItalic.CheckOnClick = True
        Me.ToolStripButtonItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonItalic.Image = My.Resources.Resources.ICONA_CONTROLLI_GRAFICI_FONT_ITALIC
        Me.ToolStripButtonItalic.Name = "ToolStripButtonItalic"
        resources.ApplyResources(Me.ToolStripButtonItalic, "ToolStripButtonItalic")
        '
        'ToolStripButtonUnderline
        '
        Me.ToolStripButtonUnderline.CheckOnClick = True
        Me.ToolStripButtonUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonUnderline.Image = My.Resources.Resources.ICONA_CONTROLLI_GRAFICI_FONT_UNDERLINE
        Me.ToolStripButtonUnderline.Name = "ToolStripButtonUnderline"
        resources.ApplyResources(Me.ToolStripButtonUnderline, "ToolStripButtonUnderline")
        '
        'ToolStripButtonBorder
        '
        Me.ToolStripButtonBorder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBorder.Image = My.Resources.Resources.ICONA_CONTROLLI_GRAFICI_FONT_OUTLINE
        Me.ToolStripButtonBorder.Name = "ToolStripButtonBorder"
        resources.ApplyResources(Me.ToolStripButtonBorder, "ToolStripButtonBorder")
        '
        'ToolStripDropDownButtonAllineamentoOrizzontale
        '
        Me.ToolStripDropDownButtonAllineamentoOrizzontale.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButtonAllineamentoOrizzontale.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemAllineamentoSinistra, Me.ToolStripMenuItemAllineamentoCentro, Me.ToolStripMenuItemAllineamentoDestra})
        Me.ToolStripDropDownButtonAllineamentoOrizzontale.Image = My.Resources.Resources.ICONA_ALLINEAMENTO_ORIZZONTALE_A_SINISTRA
        Me.ToolStripDropDownButtonAllineamentoOrizzontale.Name = "ToolStripDropDownButtonAllineamentoOrizzontale"
        resources.ApplyResources(Me.ToolStripDropDownButtonAllineamentoOrizzontale, "ToolStripDropDownButtonAllineamentoOrizzontale")
        '
        'ToolStripMenuItemAllineamentoSinistra
        '
        Me.ToolStripMenuItemAllineamentoSinistra.Image = My.Resources.Resources.ICONA_ALLINEAMENTO_ORIZZONTALE_A_SINISTRA
        Me.ToolStripMenuItemAllineamentoSinistra.Name = "ToolStripMenuItemAllineamentoSinistra"
        resources.ApplyResources(Me.ToolStripMenuItemAllineamentoSinistra, "ToolStripMenuItemAllineamentoSinistra")
        '
        'ToolStripMenuItemAllineamentoCentro
        '
        Me.ToolStripMenuItemAllineamentoCentro.Image = My.Resources.Resources.ICONA_ALLINEAMENTO_ORIZZONTALE_AL_CENTRO
        Me.ToolStripMenuItemAllineamentoCentro.Name = "ToolStripMenuItemAllineamentoCentro"
        resources.ApplyResources(Me.ToolStripMenuItemAllineamentoCentro, "ToolStripMenuItemAllineamentoCentro")
        '
        'ToolStripMenuItemAllineamentoDestra
        '
        Me.ToolStripMenuItemAllineamentoDestra.Image = My.Resources.Resources.ICONA_ALLINEAMENTO_ORIZZONTALE_A_DESTRA
        Me.ToolStripMenuItemAllineamentoDestra.Name = "ToolStripMenuItemAllineamentoDestra"
        resources.ApplyResources(Me.ToolStripMenuItemAllineamentoDestra, "ToolStripMenuItemAllineamentoDestra")
        '
        'ToolStripDropDownButtonAllineamentoVerticale
        '
        Me.ToolStripDropDownButtonAllineamentoVerticale.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButtonAllineamentoVerticale.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemAllineamentoAlto, Me.ToolStripMenuItemAllineamentoMedio, Me.ToolStripMenuItemAllineamentoBasso})
        Me.ToolStripDropDownButtonAllineamentoVerticale.Image = My.Resources.Resources.ICONA_ALLINEAMENTO_VERTICALE_IN_ALTO
        Me.ToolStripDropDownButtonAllineamentoVerticale.Name = "ToolStripDropDownButtonAllineamentoVerticale"
        resources.ApplyResources(Me.ToolStripDropDownButtonAllineamentoVerticale, "ToolStripDropDownButtonAllineamentoVerticale")
        '
        'ToolStripMenuItemAllineamentoAlto
        '
        Me.ToolStripMenuItemAllineamentoAlto.Image = My.Resources.Resources.ICONA_ALLINEAMENTO_VERTICALE_IN_ALTO
        Me.ToolStripMenuItemAllineamentoAlto.Name = "ToolStripMenuItemAllineamentoAlto"
        resources.ApplyResources(Me.ToolStripMenuItemAllineamentoAlto, "ToolStripMenuItemAllineamentoAlto")
        '
        'ToolStripMenuItemAllineamentoMedio
        '
        Me.ToolStripMenuItemAllineamentoMedio.Image = My.Resources.Resources.ICONA_ALLINEAMENTO_VERTICALE_AL_CENTRO
        Me.ToolStripMenuItemAllineamentoMedio.Name = "ToolStripMenuItemAllineamentoMedio"
        resources.ApplyResources(Me.ToolStripMenuItemAllineamentoMedio, "ToolStripMenuItemAllineamentoMedio")
        '
        'ToolStripMenuItemAllineamentoBasso
        '
        Me.ToolStripMenuItemAllineamentoBasso.Image = My.Resources.Resources.ICONA_ALLINEAMENTO_VERTICALE_IN_BASSO
        Me.ToolStripMenuItemAllineamentoBasso.Name = "ToolStripMenuItemAllineamentoBasso"
        resources.ApplyResources(Me.ToolStripMenuItemAllineamentoBasso, "ToolStripMenuItemAllineamentoBasso")
        '
        'ToolStripButtonForegroundColor
        '
        Me.ToolStripButtonForegroundColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonForegroundColor.Image = My.Resources.Resources.ICONA_CONTROLLI_GRAFICI_COLORE_TESTO
        Me.ToolStripButtonForegroundColor.Name = "ToolStripButtonForegroundColor"
        resources.ApplyResources(Me.ToolStripButtonForegroundColor, "ToolStripButtonForegroundColor")
        '
        'ToolStripButtonBackgroundColor
        '
        Me.ToolStripButtonBackgroundColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBackgroundColor.Image = My.Resources.Resources.ICONA_CONTROLLI_GRAFICI_COLORE_SFONDO
        Me.ToolStripButtonBackgroundColor.Name = "ToolStripButtonBackgroundColor"
        resources.ApplyResources(Me.ToolStripButtonBackgroundColor, "ToolStripButtonBackgroundColor")
        '
        'StatusBarPrincipale
        '
        resources.ApplyResources(Me.StatusBarPrincipale, "StatusBarPrincipale")
        Me.StatusBarPrincipale.Name = "StatusBarPrincipale"
        Me.StatusBarPrincipale.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanelOperatore})
        Me.StatusBarPrincipale.ShowPanels = True
        '
        'StatusBarPanelOperatore
        '
        Me.StatusBarPanelOperatore.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        resources.ApplyResources(Me.StatusBarPanelOperatore, "StatusBarPanelOperatore")
        '
        'ProgressBarCaricamentoDati
        '
        resources.ApplyResources(Me.ProgressBarCaricamentoDati, "ProgressBarCaricamentoDati")
        Me.ProgressBarCaricamentoDati.Name = "ProgressBarCaricamentoDati"
        Me.ProgressBarCaricamentoDati.Value = 50
        '
        'Splitter1
        '
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        '
        'IconaControlloRemotoPredefinita
        '
        resources.ApplyResources(Me.IconaControlloRemotoPredefinita, "IconaControlloRemotoPredefinita")
        Me.IconaControlloRemotoPredefinita.Name = "IconaControlloRemotoPredefinita"
        Me.IconaControlloRemotoPredefinita.TabStop = False
        '
        'Asset1
        '
        resources.ApplyResources(Me.Asset1, "Asset1")
        Me.Asset1.Name = "Asset1"
        Me.Asset1.VersioneAssemblyAllegatoPiùRecente = Nothing
        '
        'FormMDIMain
        '
        Me.AllowDrop = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.IconaControlloRemotoPredefinita)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Asset1)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.ProgressBarCaricamentoDati)
        Me.Controls.Add(Me.StatusBarPrincipale)
        Me.IsMdiContainer = True
        Me.Name = "FormMDIMain"
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StrisciaMenuPrincipale.ResumeLayout(False)
        Me.StrisciaMenuPrincipale.PerformLayout()
        Me.ToolStripBottoni.ResumeLayout(False)
        Me.ToolStripBottoni.PerformLayout()
        CType(Me.StatusBarPanelOperatore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IconaControlloRemotoPredefinita, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
