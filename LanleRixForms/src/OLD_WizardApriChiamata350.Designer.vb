Partial Class OLD_WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OLD_WizardApriChiamata350))
        Me.Panel02_ListaOggetti = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione = New System.Windows.Forms.Label
        Me.Panel02_PanelIntestazione_LabelTitoloIntestazione = New System.Windows.Forms.Label
        Me.GrigliaOggettiCompleta = New System.Windows.Forms.DataGridView
        Me.LabelDescrizioneListaOggettiCompleta = New System.Windows.Forms.Label
        Me.Panel03_SelezioneTipoProblema = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione = New System.Windows.Forms.Label
        Me.Panel03_PanelIntestazione_LabelTitoloIntestazione = New System.Windows.Forms.Label
        Me.ProgressBarControlloDipendenzeTipoProblema = New System.Windows.Forms.ProgressBar
        Me.ControlloSelezioneTipoProblema = New LanleRix.Forms.ControlloCondizionatoEreditatoTipoProblema350
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione = New System.Windows.Forms.Label
        Me.Panel05_PanelIntestazione_LabelTitoloIntestazione = New System.Windows.Forms.Label
        Me.ProgressBarControlloCompatibilitàOggetti = New System.Windows.Forms.ProgressBar
        Me.LabelDescrizioneListaOggettiCompatibiliConTipoProblema = New System.Windows.Forms.Label
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato = New System.Windows.Forms.DataGridView
        Me.Panel07_SelezioneGruppoSupporto = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione = New System.Windows.Forms.Label
        Me.Panel07_PanelIntestazione_LabelTitoloIntestazione = New System.Windows.Forms.Label
        Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto = New System.Windows.Forms.RadioButton
        Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto = New System.Windows.Forms.RadioButton
        Me.ControlloSelezioneGruppoSupporto = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350
        Me.Panel09_InserimentoAllegati = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione = New System.Windows.Forms.Label
        Me.Panel09_PanelIntestazione_LabelTitoloIntestazione = New System.Windows.Forms.Label
        Me.LabelDescrizioneListaDocumentiAllegati = New System.Windows.Forms.Label
        Me.ButtonRimuoviDocumentoDaChiamata = New System.Windows.Forms.Button
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAggiungiDocumentoAChiamata = New System.Windows.Forms.Button
        Me.GrigliaDocumentiAllegati = New LanleRix.Forms.ElencoDocumenti
        Me.Panel10_InserimentoAutorizzazioni = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione = New System.Windows.Forms.Label
        Me.Panel10_PanelIntestazione_LabelTitoloIntestazione = New System.Windows.Forms.Label
        Me.LabelDescrizioneListaDirittiDiLettura = New System.Windows.Forms.Label
        Me.GrigliaAutorizzazioniChiamata = New LanleRix.Forms.ElencoCondivisioni350
        Me.ButtonRimuoviCondivisioneDaChiamata = New System.Windows.Forms.Button
        Me.ButtonAggiungiCondivisioneAChiamata = New System.Windows.Forms.Button
        Me.Panel01_InformazioniContatto = New System.Windows.Forms.Panel
        Me.Panel01_PanelIntestazione = New System.Windows.Forms.Panel
        Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione = New System.Windows.Forms.Label
        Me.Panel01_PanelIntestazione_LabelTitoloIntestazione = New System.Windows.Forms.Label
        Me.TabControlContatto = New System.Windows.Forms.TabControl
        Me.TabPageContatto = New System.Windows.Forms.TabPage
        Me.ControlloSelezionePostazione = New LanleRix.Forms.OLD_ControlloPostazione350_Light
        Me.TabPageContattoAlternativo = New System.Windows.Forms.TabPage
        Me.TextBoxNoteContattoAlternativo = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneNoteContattoAlternativo = New System.Windows.Forms.Label
        Me.TextBoxIndirizzoContattoAlternativo = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneIndirizzoContattoAlternativo = New System.Windows.Forms.Label
        Me.LabelDescrizioneNomeContattoAlternativo = New System.Windows.Forms.Label
        Me.LabelDescrizioneTelefonoContattoAlternativo = New System.Windows.Forms.Label
        Me.LabelDescrizioneEMailContattoAlternativo = New System.Windows.Forms.Label
        Me.TextBoxTelefonoContattoAlternativo = New System.Windows.Forms.TextBox
        Me.TextBoxEMailContattoAlternativo = New System.Windows.Forms.TextBox
        Me.TextBoxNomeContattoAlternativo = New System.Windows.Forms.TextBox
        Me.ButtonSfogliaPostazioneContatto = New System.Windows.Forms.Button
        Me.CheckBoxContattoSpecificaContattoAlternativo = New System.Windows.Forms.CheckBox
        Me.CheckBoxContattoSpecificaPostazione = New System.Windows.Forms.CheckBox
        Me.LabelErrorePostazioneSelezionata = New System.Windows.Forms.Label
        Me.LabelErroreContattoAlternativoSelezionato = New System.Windows.Forms.Label
        Me.Panel04_NoteProblema = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione = New System.Windows.Forms.Label
        Me.Panel04_PanelIntestazione_LabelTitoloIntestazione = New System.Windows.Forms.Label
        Me.TextBoxTitoloProblema = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneTitoloProblema = New System.Windows.Forms.Label
        Me.TextBoxNoteProblema = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneNoteProblema = New System.Windows.Forms.Label
        Me.Panel08_Flag = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione = New System.Windows.Forms.Label
        Me.Panel08_PanelIntestazione_LabelTitoloIntestazione = New System.Windows.Forms.Label
        Me.ControlloSelezioneFlag = New LanleRix.Forms.ControlloFlagChiamata250
        Me.LabelDescrizioneDataScadenzaAttività = New System.Windows.Forms.Label
        Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto = New System.Windows.Forms.RadioButton
        Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto = New System.Windows.Forms.RadioButton
        Me.RadioButtonSupportoEsternoNessunFornitoreEContratto = New System.Windows.Forms.RadioButton
        Me.Panel06_SupportoEsterno = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione = New System.Windows.Forms.Label
        Me.Panel06_PanelIntestazione_LabelTitoloIntestazione = New System.Windows.Forms.Label
        Me.TextBoxCodiceChiamataEsterna = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneCodiceChiamataEsterna = New System.Windows.Forms.Label
        Me.ControlloCalendarioDataScadenzaAttività = New LanleRix.ImageControls.CalendarioPersonalizzato
        Me.ControlloSelezioneFornitoreEContratto = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoEsterno350
        Me.Panel02_ListaOggetti.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.GrigliaOggettiCompleta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel03_SelezioneTipoProblema.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel07_SelezioneGruppoSupporto.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel09_InserimentoAllegati.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel10_InserimentoAutorizzazioni.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel01_InformazioniContatto.SuspendLayout()
        Me.Panel01_PanelIntestazione.SuspendLayout()
        Me.TabControlContatto.SuspendLayout()
        Me.TabPageContatto.SuspendLayout()
        Me.TabPageContattoAlternativo.SuspendLayout()
        Me.Panel04_NoteProblema.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel08_Flag.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel06_SupportoEsterno.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel02_ListaOggetti
        '
        Me.Panel02_ListaOggetti.Controls.Add(Me.Panel1)
        Me.Panel02_ListaOggetti.Controls.Add(Me.GrigliaOggettiCompleta)
        Me.Panel02_ListaOggetti.Controls.Add(Me.LabelDescrizioneListaOggettiCompleta)
        Me.Panel02_ListaOggetti.Location = New System.Drawing.Point(96, 384)
        Me.Panel02_ListaOggetti.Name = "Panel02_ListaOggetti"
        Me.Panel02_ListaOggetti.Size = New System.Drawing.Size(712, 400)
        Me.Panel02_ListaOggetti.TabIndex = 6
        Me.Panel02_ListaOggetti.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione)
        Me.Panel1.Controls.Add(Me.Panel02_PanelIntestazione_LabelTitoloIntestazione)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(712, 48)
        Me.Panel1.TabIndex = 171
        '
        'Panel02_PanelIntestazione_LabelSottotitoloIntestazione
        '
        Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione.Location = New System.Drawing.Point(480, 24)
        Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione.Name = "Panel02_PanelIntestazione_LabelSottotitoloIntestazione"
        Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione.Size = New System.Drawing.Size(224, 16)
        Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione.TabIndex = 127
        Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione.Text = "Lista oggetti"
        Me.Panel02_PanelIntestazione_LabelSottotitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel02_PanelIntestazione_LabelTitoloIntestazione
        '
        Me.Panel02_PanelIntestazione_LabelTitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel02_PanelIntestazione_LabelTitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel02_PanelIntestazione_LabelTitoloIntestazione.Location = New System.Drawing.Point(8, 8)
        Me.Panel02_PanelIntestazione_LabelTitoloIntestazione.Name = "Panel02_PanelIntestazione_LabelTitoloIntestazione"
        Me.Panel02_PanelIntestazione_LabelTitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel02_PanelIntestazione_LabelTitoloIntestazione.Size = New System.Drawing.Size(440, 32)
        Me.Panel02_PanelIntestazione_LabelTitoloIntestazione.TabIndex = 126
        Me.Panel02_PanelIntestazione_LabelTitoloIntestazione.Text = "Creazione ticket"
        Me.Panel02_PanelIntestazione_LabelTitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrigliaOggettiCompleta
        '
        Me.GrigliaOggettiCompleta.AllowUserToAddRows = False
        Me.GrigliaOggettiCompleta.AllowUserToDeleteRows = False
        Me.GrigliaOggettiCompleta.AllowUserToResizeRows = False
        Me.GrigliaOggettiCompleta.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaOggettiCompleta.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.GrigliaOggettiCompleta.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaOggettiCompleta.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaOggettiCompleta.Location = New System.Drawing.Point(8, 72)
        Me.GrigliaOggettiCompleta.MultiSelect = False
        Me.GrigliaOggettiCompleta.Name = "GrigliaOggettiCompleta"
        Me.GrigliaOggettiCompleta.RowHeadersVisible = False
        Me.GrigliaOggettiCompleta.RowHeadersWidth = 4
        Me.GrigliaOggettiCompleta.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaOggettiCompleta.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrigliaOggettiCompleta.Size = New System.Drawing.Size(696, 320)
        Me.GrigliaOggettiCompleta.TabIndex = 132
        '
        'LabelDescrizioneListaOggettiCompleta
        '
        Me.LabelDescrizioneListaOggettiCompleta.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneListaOggettiCompleta.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneListaOggettiCompleta.Name = "LabelDescrizioneListaOggettiCompleta"
        Me.LabelDescrizioneListaOggettiCompleta.Size = New System.Drawing.Size(696, 16)
        Me.LabelDescrizioneListaOggettiCompleta.TabIndex = 131
        Me.LabelDescrizioneListaOggettiCompleta.Text = "Lista oggetti"
        '
        'Panel03_SelezioneTipoProblema
        '
        Me.Panel03_SelezioneTipoProblema.Controls.Add(Me.Panel2)
        Me.Panel03_SelezioneTipoProblema.Controls.Add(Me.ProgressBarControlloDipendenzeTipoProblema)
        Me.Panel03_SelezioneTipoProblema.Controls.Add(Me.ControlloSelezioneTipoProblema)
        Me.Panel03_SelezioneTipoProblema.Location = New System.Drawing.Point(144, 336)
        Me.Panel03_SelezioneTipoProblema.Name = "Panel03_SelezioneTipoProblema"
        Me.Panel03_SelezioneTipoProblema.Size = New System.Drawing.Size(712, 400)
        Me.Panel03_SelezioneTipoProblema.TabIndex = 8
        Me.Panel03_SelezioneTipoProblema.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione)
        Me.Panel2.Controls.Add(Me.Panel03_PanelIntestazione_LabelTitoloIntestazione)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(712, 48)
        Me.Panel2.TabIndex = 171
        '
        'Panel03_PanelIntestazione_LabelSottotitoloIntestazione
        '
        Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione.Location = New System.Drawing.Point(480, 24)
        Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione.Name = "Panel03_PanelIntestazione_LabelSottotitoloIntestazione"
        Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione.Size = New System.Drawing.Size(224, 16)
        Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione.TabIndex = 127
        Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione.Text = "Selezione del tipo di problema"
        Me.Panel03_PanelIntestazione_LabelSottotitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel03_PanelIntestazione_LabelTitoloIntestazione
        '
        Me.Panel03_PanelIntestazione_LabelTitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel03_PanelIntestazione_LabelTitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel03_PanelIntestazione_LabelTitoloIntestazione.Location = New System.Drawing.Point(8, 8)
        Me.Panel03_PanelIntestazione_LabelTitoloIntestazione.Name = "Panel03_PanelIntestazione_LabelTitoloIntestazione"
        Me.Panel03_PanelIntestazione_LabelTitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel03_PanelIntestazione_LabelTitoloIntestazione.Size = New System.Drawing.Size(440, 32)
        Me.Panel03_PanelIntestazione_LabelTitoloIntestazione.TabIndex = 126
        Me.Panel03_PanelIntestazione_LabelTitoloIntestazione.Text = "Creazione ticket"
        Me.Panel03_PanelIntestazione_LabelTitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressBarControlloDipendenzeTipoProblema
        '
        Me.ProgressBarControlloDipendenzeTipoProblema.Location = New System.Drawing.Point(32, 376)
        Me.ProgressBarControlloDipendenzeTipoProblema.Name = "ProgressBarControlloDipendenzeTipoProblema"
        Me.ProgressBarControlloDipendenzeTipoProblema.Size = New System.Drawing.Size(648, 15)
        Me.ProgressBarControlloDipendenzeTipoProblema.TabIndex = 136
        Me.ProgressBarControlloDipendenzeTipoProblema.Visible = False
        '
        'ControlloSelezioneTipoProblema
        '
        Me.ControlloSelezioneTipoProblema.Location = New System.Drawing.Point(40, 80)
        Me.ControlloSelezioneTipoProblema.Name = "ControlloSelezioneTipoProblema"
        Me.ControlloSelezioneTipoProblema.Size = New System.Drawing.Size(640, 288)
        Me.ControlloSelezioneTipoProblema.TabIndex = 135
        Me.ControlloSelezioneTipoProblema.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'Panel05_GrigliaOggettiCompatibiliConTipoProblema
        '
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Controls.Add(Me.Panel4)
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Controls.Add(Me.ProgressBarControlloCompatibilitàOggetti)
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Controls.Add(Me.LabelDescrizioneListaOggettiCompatibiliConTipoProblema)
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Controls.Add(Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato)
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Location = New System.Drawing.Point(248, 240)
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Name = "Panel05_GrigliaOggettiCompatibiliConTipoProblema"
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Size = New System.Drawing.Size(712, 400)
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.TabIndex = 10
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Controls.Add(Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione)
        Me.Panel4.Controls.Add(Me.Panel05_PanelIntestazione_LabelTitoloIntestazione)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(712, 48)
        Me.Panel4.TabIndex = 171
        '
        'Panel05_PanelIntestazione_LabelSottotitoloIntestazione
        '
        Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione.Location = New System.Drawing.Point(480, 24)
        Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione.Name = "Panel05_PanelIntestazione_LabelSottotitoloIntestazione"
        Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione.Size = New System.Drawing.Size(224, 16)
        Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione.TabIndex = 127
        Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione.Text = "Lista degli oggetti compatibili"
        Me.Panel05_PanelIntestazione_LabelSottotitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel05_PanelIntestazione_LabelTitoloIntestazione
        '
        Me.Panel05_PanelIntestazione_LabelTitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel05_PanelIntestazione_LabelTitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel05_PanelIntestazione_LabelTitoloIntestazione.Location = New System.Drawing.Point(8, 8)
        Me.Panel05_PanelIntestazione_LabelTitoloIntestazione.Name = "Panel05_PanelIntestazione_LabelTitoloIntestazione"
        Me.Panel05_PanelIntestazione_LabelTitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel05_PanelIntestazione_LabelTitoloIntestazione.Size = New System.Drawing.Size(440, 32)
        Me.Panel05_PanelIntestazione_LabelTitoloIntestazione.TabIndex = 126
        Me.Panel05_PanelIntestazione_LabelTitoloIntestazione.Text = "Creazione ticket"
        Me.Panel05_PanelIntestazione_LabelTitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressBarControlloCompatibilitàOggetti
        '
        Me.ProgressBarControlloCompatibilitàOggetti.Location = New System.Drawing.Point(16, 200)
        Me.ProgressBarControlloCompatibilitàOggetti.Name = "ProgressBarControlloCompatibilitàOggetti"
        Me.ProgressBarControlloCompatibilitàOggetti.Size = New System.Drawing.Size(680, 23)
        Me.ProgressBarControlloCompatibilitàOggetti.TabIndex = 136
        Me.ProgressBarControlloCompatibilitàOggetti.Visible = False
        '
        'LabelDescrizioneListaOggettiCompatibiliConTipoProblema
        '
        Me.LabelDescrizioneListaOggettiCompatibiliConTipoProblema.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneListaOggettiCompatibiliConTipoProblema.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneListaOggettiCompatibiliConTipoProblema.Name = "LabelDescrizioneListaOggettiCompatibiliConTipoProblema"
        Me.LabelDescrizioneListaOggettiCompatibiliConTipoProblema.Size = New System.Drawing.Size(696, 16)
        Me.LabelDescrizioneListaOggettiCompatibiliConTipoProblema.TabIndex = 134
        Me.LabelDescrizioneListaOggettiCompatibiliConTipoProblema.Text = "Lista oggetti"
        '
        'GrigliaOggettiCompatibiliConTipoProblemaSelezionato
        '
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AllowUserToAddRows = False
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AllowUserToDeleteRows = False
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AllowUserToResizeRows = False
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle32
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Location = New System.Drawing.Point(8, 72)
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.MultiSelect = False
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Name = "GrigliaOggettiCompatibiliConTipoProblemaSelezionato"
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.RowHeadersVisible = False
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.RowHeadersWidth = 4
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Size = New System.Drawing.Size(696, 320)
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.TabIndex = 135
        '
        'Panel07_SelezioneGruppoSupporto
        '
        Me.Panel07_SelezioneGruppoSupporto.Controls.Add(Me.Panel6)
        Me.Panel07_SelezioneGruppoSupporto.Controls.Add(Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto)
        Me.Panel07_SelezioneGruppoSupporto.Controls.Add(Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto)
        Me.Panel07_SelezioneGruppoSupporto.Controls.Add(Me.ControlloSelezioneGruppoSupporto)
        Me.Panel07_SelezioneGruppoSupporto.Location = New System.Drawing.Point(344, 144)
        Me.Panel07_SelezioneGruppoSupporto.Name = "Panel07_SelezioneGruppoSupporto"
        Me.Panel07_SelezioneGruppoSupporto.Size = New System.Drawing.Size(712, 400)
        Me.Panel07_SelezioneGruppoSupporto.TabIndex = 12
        Me.Panel07_SelezioneGruppoSupporto.Visible = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.White
        Me.Panel6.Controls.Add(Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione)
        Me.Panel6.Controls.Add(Me.Panel07_PanelIntestazione_LabelTitoloIntestazione)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(712, 48)
        Me.Panel6.TabIndex = 172
        '
        'Panel07_PanelIntestazione_LabelSottotitoloIntestazione
        '
        Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione.Location = New System.Drawing.Point(480, 24)
        Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione.Name = "Panel07_PanelIntestazione_LabelSottotitoloIntestazione"
        Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione.Size = New System.Drawing.Size(224, 16)
        Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione.TabIndex = 127
        Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione.Text = "Selezione del gruppo di supporto"
        Me.Panel07_PanelIntestazione_LabelSottotitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel07_PanelIntestazione_LabelTitoloIntestazione
        '
        Me.Panel07_PanelIntestazione_LabelTitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel07_PanelIntestazione_LabelTitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel07_PanelIntestazione_LabelTitoloIntestazione.Location = New System.Drawing.Point(8, 8)
        Me.Panel07_PanelIntestazione_LabelTitoloIntestazione.Name = "Panel07_PanelIntestazione_LabelTitoloIntestazione"
        Me.Panel07_PanelIntestazione_LabelTitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel07_PanelIntestazione_LabelTitoloIntestazione.Size = New System.Drawing.Size(440, 32)
        Me.Panel07_PanelIntestazione_LabelTitoloIntestazione.TabIndex = 126
        Me.Panel07_PanelIntestazione_LabelTitoloIntestazione.Text = "Creazione ticket"
        Me.Panel07_PanelIntestazione_LabelTitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RadioButtonSupportoInternoSpecificaUnGruppoSupporto
        '
        Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.AutoSize = True
        Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Location = New System.Drawing.Point(16, 80)
        Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Name = "RadioButtonSupportoInternoSpecificaUnGruppoSupporto"
        Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Size = New System.Drawing.Size(175, 17)
        Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.TabIndex = 147
        Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.TabStop = True
        Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Text = "Specifica un gruppo di supporto"
        Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.UseVisualStyleBackColor = True
        '
        'RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto
        '
        Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.AutoSize = True
        Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked = True
        Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Location = New System.Drawing.Point(16, 56)
        Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Name = "RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto"
        Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Size = New System.Drawing.Size(255, 17)
        Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.TabIndex = 146
        Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.TabStop = True
        Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Text = "Usa il gruppo di supporto predefinito per l'oggetto"
        Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.UseVisualStyleBackColor = True
        '
        'ControlloSelezioneGruppoSupporto
        '
        Me.ControlloSelezioneGruppoSupporto.Location = New System.Drawing.Point(40, 104)
        Me.ControlloSelezioneGruppoSupporto.Name = "ControlloSelezioneGruppoSupporto"
        Me.ControlloSelezioneGruppoSupporto.Size = New System.Drawing.Size(640, 272)
        Me.ControlloSelezioneGruppoSupporto.TabIndex = 127
        Me.ControlloSelezioneGruppoSupporto.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'Panel09_InserimentoAllegati
        '
        Me.Panel09_InserimentoAllegati.Controls.Add(Me.Panel8)
        Me.Panel09_InserimentoAllegati.Controls.Add(Me.LabelDescrizioneListaDocumentiAllegati)
        Me.Panel09_InserimentoAllegati.Controls.Add(Me.ButtonRimuoviDocumentoDaChiamata)
        Me.Panel09_InserimentoAllegati.Controls.Add(Me.ButtonAggiungiDocumentoAChiamata)
        Me.Panel09_InserimentoAllegati.Controls.Add(Me.GrigliaDocumentiAllegati)
        Me.Panel09_InserimentoAllegati.Location = New System.Drawing.Point(440, 48)
        Me.Panel09_InserimentoAllegati.Name = "Panel09_InserimentoAllegati"
        Me.Panel09_InserimentoAllegati.Size = New System.Drawing.Size(712, 400)
        Me.Panel09_InserimentoAllegati.TabIndex = 13
        Me.Panel09_InserimentoAllegati.Visible = False
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.White
        Me.Panel8.Controls.Add(Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione)
        Me.Panel8.Controls.Add(Me.Panel09_PanelIntestazione_LabelTitoloIntestazione)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(712, 48)
        Me.Panel8.TabIndex = 171
        '
        'Panel09_PanelIntestazione_LabelSottotitoloIntestazione
        '
        Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione.Location = New System.Drawing.Point(480, 24)
        Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione.Name = "Panel09_PanelIntestazione_LabelSottotitoloIntestazione"
        Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione.Size = New System.Drawing.Size(224, 16)
        Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione.TabIndex = 127
        Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione.Text = "Documenti allegati"
        Me.Panel09_PanelIntestazione_LabelSottotitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel09_PanelIntestazione_LabelTitoloIntestazione
        '
        Me.Panel09_PanelIntestazione_LabelTitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel09_PanelIntestazione_LabelTitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel09_PanelIntestazione_LabelTitoloIntestazione.Location = New System.Drawing.Point(8, 8)
        Me.Panel09_PanelIntestazione_LabelTitoloIntestazione.Name = "Panel09_PanelIntestazione_LabelTitoloIntestazione"
        Me.Panel09_PanelIntestazione_LabelTitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel09_PanelIntestazione_LabelTitoloIntestazione.Size = New System.Drawing.Size(440, 32)
        Me.Panel09_PanelIntestazione_LabelTitoloIntestazione.TabIndex = 126
        Me.Panel09_PanelIntestazione_LabelTitoloIntestazione.Text = "Creazione ticket"
        Me.Panel09_PanelIntestazione_LabelTitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneListaDocumentiAllegati
        '
        Me.LabelDescrizioneListaDocumentiAllegati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneListaDocumentiAllegati.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneListaDocumentiAllegati.Name = "LabelDescrizioneListaDocumentiAllegati"
        Me.LabelDescrizioneListaDocumentiAllegati.Size = New System.Drawing.Size(656, 16)
        Me.LabelDescrizioneListaDocumentiAllegati.TabIndex = 135
        Me.LabelDescrizioneListaDocumentiAllegati.Text = "Lista documenti allegati"
        '
        'ButtonRimuoviDocumentoDaChiamata
        '
        Me.ButtonRimuoviDocumentoDaChiamata.ImageKey = "EliminaDocumento"
        Me.ButtonRimuoviDocumentoDaChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviDocumentoDaChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRimuoviDocumentoDaChiamata.Location = New System.Drawing.Point(672, 112)
        Me.ButtonRimuoviDocumentoDaChiamata.Name = "ButtonRimuoviDocumentoDaChiamata"
        Me.ButtonRimuoviDocumentoDaChiamata.Size = New System.Drawing.Size(32, 32)
        Me.ButtonRimuoviDocumentoDaChiamata.TabIndex = 129
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        Me.ImageListBottoni.Images.SetKeyName(1, "EliminaDocumento")
        Me.ImageListBottoni.Images.SetKeyName(2, "AllegaDocumento")
        Me.ImageListBottoni.Images.SetKeyName(3, "AggiungiAutorizzazione")
        Me.ImageListBottoni.Images.SetKeyName(4, "RimuoviAutorizzazione")
        '
        'ButtonAggiungiDocumentoAChiamata
        '
        Me.ButtonAggiungiDocumentoAChiamata.ImageKey = "AllegaDocumento"
        Me.ButtonAggiungiDocumentoAChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiDocumentoAChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiDocumentoAChiamata.Location = New System.Drawing.Point(672, 72)
        Me.ButtonAggiungiDocumentoAChiamata.Name = "ButtonAggiungiDocumentoAChiamata"
        Me.ButtonAggiungiDocumentoAChiamata.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiDocumentoAChiamata.TabIndex = 128
        '
        'GrigliaDocumentiAllegati
        '
        Me.GrigliaDocumentiAllegati.Location = New System.Drawing.Point(8, 72)
        Me.GrigliaDocumentiAllegati.Name = "GrigliaDocumentiAllegati"
        Me.GrigliaDocumentiAllegati.Size = New System.Drawing.Size(656, 320)
        Me.GrigliaDocumentiAllegati.TabIndex = 127
        '
        'Panel10_InserimentoAutorizzazioni
        '
        Me.Panel10_InserimentoAutorizzazioni.Controls.Add(Me.Panel9)
        Me.Panel10_InserimentoAutorizzazioni.Controls.Add(Me.LabelDescrizioneListaDirittiDiLettura)
        Me.Panel10_InserimentoAutorizzazioni.Controls.Add(Me.GrigliaAutorizzazioniChiamata)
        Me.Panel10_InserimentoAutorizzazioni.Controls.Add(Me.ButtonRimuoviCondivisioneDaChiamata)
        Me.Panel10_InserimentoAutorizzazioni.Controls.Add(Me.ButtonAggiungiCondivisioneAChiamata)
        Me.Panel10_InserimentoAutorizzazioni.Location = New System.Drawing.Point(488, 0)
        Me.Panel10_InserimentoAutorizzazioni.Name = "Panel10_InserimentoAutorizzazioni"
        Me.Panel10_InserimentoAutorizzazioni.Size = New System.Drawing.Size(712, 400)
        Me.Panel10_InserimentoAutorizzazioni.TabIndex = 14
        Me.Panel10_InserimentoAutorizzazioni.Visible = False
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.White
        Me.Panel9.Controls.Add(Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione)
        Me.Panel9.Controls.Add(Me.Panel10_PanelIntestazione_LabelTitoloIntestazione)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(712, 48)
        Me.Panel9.TabIndex = 171
        '
        'Panel10_PanelIntestazione_LabelSottotitoloIntestazione
        '
        Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione.Location = New System.Drawing.Point(480, 24)
        Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione.Name = "Panel10_PanelIntestazione_LabelSottotitoloIntestazione"
        Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione.Size = New System.Drawing.Size(224, 16)
        Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione.TabIndex = 127
        Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione.Text = "Condivisioni"
        Me.Panel10_PanelIntestazione_LabelSottotitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel10_PanelIntestazione_LabelTitoloIntestazione
        '
        Me.Panel10_PanelIntestazione_LabelTitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel10_PanelIntestazione_LabelTitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel10_PanelIntestazione_LabelTitoloIntestazione.Location = New System.Drawing.Point(8, 8)
        Me.Panel10_PanelIntestazione_LabelTitoloIntestazione.Name = "Panel10_PanelIntestazione_LabelTitoloIntestazione"
        Me.Panel10_PanelIntestazione_LabelTitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel10_PanelIntestazione_LabelTitoloIntestazione.Size = New System.Drawing.Size(440, 32)
        Me.Panel10_PanelIntestazione_LabelTitoloIntestazione.TabIndex = 126
        Me.Panel10_PanelIntestazione_LabelTitoloIntestazione.Text = "Creazione ticket"
        Me.Panel10_PanelIntestazione_LabelTitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneListaDirittiDiLettura
        '
        Me.LabelDescrizioneListaDirittiDiLettura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneListaDirittiDiLettura.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneListaDirittiDiLettura.Name = "LabelDescrizioneListaDirittiDiLettura"
        Me.LabelDescrizioneListaDirittiDiLettura.Size = New System.Drawing.Size(656, 16)
        Me.LabelDescrizioneListaDirittiDiLettura.TabIndex = 136
        Me.LabelDescrizioneListaDirittiDiLettura.Text = "Lista degli utenti con diritto di lettura"
        '
        'GrigliaAutorizzazioniChiamata
        '
        Me.GrigliaAutorizzazioniChiamata.Location = New System.Drawing.Point(8, 72)
        Me.GrigliaAutorizzazioniChiamata.Name = "GrigliaAutorizzazioniChiamata"
        Me.GrigliaAutorizzazioniChiamata.Size = New System.Drawing.Size(656, 320)
        Me.GrigliaAutorizzazioniChiamata.TabIndex = 130
        '
        'ButtonRimuoviCondivisioneDaChiamata
        '
        Me.ButtonRimuoviCondivisioneDaChiamata.ImageKey = "RimuoviAutorizzazione"
        Me.ButtonRimuoviCondivisioneDaChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviCondivisioneDaChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRimuoviCondivisioneDaChiamata.Location = New System.Drawing.Point(672, 112)
        Me.ButtonRimuoviCondivisioneDaChiamata.Name = "ButtonRimuoviCondivisioneDaChiamata"
        Me.ButtonRimuoviCondivisioneDaChiamata.Size = New System.Drawing.Size(32, 32)
        Me.ButtonRimuoviCondivisioneDaChiamata.TabIndex = 129
        '
        'ButtonAggiungiCondivisioneAChiamata
        '
        Me.ButtonAggiungiCondivisioneAChiamata.ImageKey = "AggiungiAutorizzazione"
        Me.ButtonAggiungiCondivisioneAChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiCondivisioneAChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiCondivisioneAChiamata.Location = New System.Drawing.Point(672, 72)
        Me.ButtonAggiungiCondivisioneAChiamata.Name = "ButtonAggiungiCondivisioneAChiamata"
        Me.ButtonAggiungiCondivisioneAChiamata.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiCondivisioneAChiamata.TabIndex = 128
        '
        'Panel01_InformazioniContatto
        '
        Me.Panel01_InformazioniContatto.Controls.Add(Me.Panel01_PanelIntestazione)
        Me.Panel01_InformazioniContatto.Controls.Add(Me.TabControlContatto)
        Me.Panel01_InformazioniContatto.Controls.Add(Me.ButtonSfogliaPostazioneContatto)
        Me.Panel01_InformazioniContatto.Controls.Add(Me.CheckBoxContattoSpecificaContattoAlternativo)
        Me.Panel01_InformazioniContatto.Controls.Add(Me.CheckBoxContattoSpecificaPostazione)
        Me.Panel01_InformazioniContatto.Controls.Add(Me.LabelErrorePostazioneSelezionata)
        Me.Panel01_InformazioniContatto.Controls.Add(Me.LabelErroreContattoAlternativoSelezionato)
        Me.Panel01_InformazioniContatto.Location = New System.Drawing.Point(48, 432)
        Me.Panel01_InformazioniContatto.Name = "Panel01_InformazioniContatto"
        Me.Panel01_InformazioniContatto.Size = New System.Drawing.Size(712, 400)
        Me.Panel01_InformazioniContatto.TabIndex = 15
        '
        'Panel01_PanelIntestazione
        '
        Me.Panel01_PanelIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel01_PanelIntestazione.Controls.Add(Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione)
        Me.Panel01_PanelIntestazione.Controls.Add(Me.Panel01_PanelIntestazione_LabelTitoloIntestazione)
        Me.Panel01_PanelIntestazione.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel01_PanelIntestazione.Location = New System.Drawing.Point(0, 0)
        Me.Panel01_PanelIntestazione.Name = "Panel01_PanelIntestazione"
        Me.Panel01_PanelIntestazione.Size = New System.Drawing.Size(712, 48)
        Me.Panel01_PanelIntestazione.TabIndex = 170
        '
        'Panel01_PanelIntestazione_LabelSottotitoloIntestazione
        '
        Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione.Location = New System.Drawing.Point(480, 24)
        Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione.Name = "Panel01_PanelIntestazione_LabelSottotitoloIntestazione"
        Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione.Size = New System.Drawing.Size(224, 16)
        Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione.TabIndex = 127
        Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione.Text = "Informazioni del contatto"
        Me.Panel01_PanelIntestazione_LabelSottotitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel01_PanelIntestazione_LabelTitoloIntestazione
        '
        Me.Panel01_PanelIntestazione_LabelTitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel01_PanelIntestazione_LabelTitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel01_PanelIntestazione_LabelTitoloIntestazione.Location = New System.Drawing.Point(8, 8)
        Me.Panel01_PanelIntestazione_LabelTitoloIntestazione.Name = "Panel01_PanelIntestazione_LabelTitoloIntestazione"
        Me.Panel01_PanelIntestazione_LabelTitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel01_PanelIntestazione_LabelTitoloIntestazione.Size = New System.Drawing.Size(440, 32)
        Me.Panel01_PanelIntestazione_LabelTitoloIntestazione.TabIndex = 126
        Me.Panel01_PanelIntestazione_LabelTitoloIntestazione.Text = "Creazione ticket"
        Me.Panel01_PanelIntestazione_LabelTitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabControlContatto
        '
        Me.TabControlContatto.Controls.Add(Me.TabPageContatto)
        Me.TabControlContatto.Controls.Add(Me.TabPageContattoAlternativo)
        Me.TabControlContatto.Location = New System.Drawing.Point(192, 56)
        Me.TabControlContatto.Name = "TabControlContatto"
        Me.TabControlContatto.SelectedIndex = 0
        Me.TabControlContatto.Size = New System.Drawing.Size(512, 336)
        Me.TabControlContatto.TabIndex = 169
        '
        'TabPageContatto
        '
        Me.TabPageContatto.Controls.Add(Me.ControlloSelezionePostazione)
        Me.TabPageContatto.Location = New System.Drawing.Point(4, 22)
        Me.TabPageContatto.Name = "TabPageContatto"
        Me.TabPageContatto.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageContatto.Size = New System.Drawing.Size(504, 310)
        Me.TabPageContatto.TabIndex = 0
        Me.TabPageContatto.Text = "Contatto"
        Me.TabPageContatto.UseVisualStyleBackColor = True
        '
        'ControlloSelezionePostazione
        '
        Me.ControlloSelezionePostazione.Enabled = False
        Me.ControlloSelezionePostazione.Location = New System.Drawing.Point(8, 16)
        Me.ControlloSelezionePostazione.Name = "ControlloSelezionePostazione"
        Me.ControlloSelezionePostazione.Size = New System.Drawing.Size(488, 288)
        Me.ControlloSelezionePostazione.TabIndex = 165
        '
        'TabPageContattoAlternativo
        '
        Me.TabPageContattoAlternativo.Controls.Add(Me.TextBoxNoteContattoAlternativo)
        Me.TabPageContattoAlternativo.Controls.Add(Me.LabelDescrizioneNoteContattoAlternativo)
        Me.TabPageContattoAlternativo.Controls.Add(Me.TextBoxIndirizzoContattoAlternativo)
        Me.TabPageContattoAlternativo.Controls.Add(Me.LabelDescrizioneIndirizzoContattoAlternativo)
        Me.TabPageContattoAlternativo.Controls.Add(Me.LabelDescrizioneNomeContattoAlternativo)
        Me.TabPageContattoAlternativo.Controls.Add(Me.LabelDescrizioneTelefonoContattoAlternativo)
        Me.TabPageContattoAlternativo.Controls.Add(Me.LabelDescrizioneEMailContattoAlternativo)
        Me.TabPageContattoAlternativo.Controls.Add(Me.TextBoxTelefonoContattoAlternativo)
        Me.TabPageContattoAlternativo.Controls.Add(Me.TextBoxEMailContattoAlternativo)
        Me.TabPageContattoAlternativo.Controls.Add(Me.TextBoxNomeContattoAlternativo)
        Me.TabPageContattoAlternativo.Location = New System.Drawing.Point(4, 22)
        Me.TabPageContattoAlternativo.Name = "TabPageContattoAlternativo"
        Me.TabPageContattoAlternativo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageContattoAlternativo.Size = New System.Drawing.Size(504, 310)
        Me.TabPageContattoAlternativo.TabIndex = 1
        Me.TabPageContattoAlternativo.Text = "Contatto alternativo"
        Me.TabPageContattoAlternativo.UseVisualStyleBackColor = True
        '
        'TextBoxNoteContattoAlternativo
        '
        Me.TextBoxNoteContattoAlternativo.Location = New System.Drawing.Point(8, 176)
        Me.TextBoxNoteContattoAlternativo.Multiline = True
        Me.TextBoxNoteContattoAlternativo.Name = "TextBoxNoteContattoAlternativo"
        Me.TextBoxNoteContattoAlternativo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteContattoAlternativo.Size = New System.Drawing.Size(488, 128)
        Me.TextBoxNoteContattoAlternativo.TabIndex = 171
        Me.TextBoxNoteContattoAlternativo.Text = "TextBoxNoteContattoAlternativo"
        '
        'LabelDescrizioneNoteContattoAlternativo
        '
        Me.LabelDescrizioneNoteContattoAlternativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNoteContattoAlternativo.Location = New System.Drawing.Point(8, 160)
        Me.LabelDescrizioneNoteContattoAlternativo.Name = "LabelDescrizioneNoteContattoAlternativo"
        Me.LabelDescrizioneNoteContattoAlternativo.Size = New System.Drawing.Size(488, 16)
        Me.LabelDescrizioneNoteContattoAlternativo.TabIndex = 170
        Me.LabelDescrizioneNoteContattoAlternativo.Text = "Note contatto alternativo"
        '
        'TextBoxIndirizzoContattoAlternativo
        '
        Me.TextBoxIndirizzoContattoAlternativo.Enabled = False
        Me.TextBoxIndirizzoContattoAlternativo.Location = New System.Drawing.Point(8, 104)
        Me.TextBoxIndirizzoContattoAlternativo.MaxLength = 255
        Me.TextBoxIndirizzoContattoAlternativo.Multiline = True
        Me.TextBoxIndirizzoContattoAlternativo.Name = "TextBoxIndirizzoContattoAlternativo"
        Me.TextBoxIndirizzoContattoAlternativo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxIndirizzoContattoAlternativo.Size = New System.Drawing.Size(488, 48)
        Me.TextBoxIndirizzoContattoAlternativo.TabIndex = 169
        Me.TextBoxIndirizzoContattoAlternativo.Text = "TextBoxIndirizzoContattoAlternativo"
        '
        'LabelDescrizioneIndirizzoContattoAlternativo
        '
        Me.LabelDescrizioneIndirizzoContattoAlternativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneIndirizzoContattoAlternativo.Location = New System.Drawing.Point(8, 88)
        Me.LabelDescrizioneIndirizzoContattoAlternativo.Name = "LabelDescrizioneIndirizzoContattoAlternativo"
        Me.LabelDescrizioneIndirizzoContattoAlternativo.Size = New System.Drawing.Size(488, 16)
        Me.LabelDescrizioneIndirizzoContattoAlternativo.TabIndex = 168
        Me.LabelDescrizioneIndirizzoContattoAlternativo.Text = "Indirizzo contatto alternativo"
        '
        'LabelDescrizioneNomeContattoAlternativo
        '
        Me.LabelDescrizioneNomeContattoAlternativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeContattoAlternativo.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneNomeContattoAlternativo.Name = "LabelDescrizioneNomeContattoAlternativo"
        Me.LabelDescrizioneNomeContattoAlternativo.Size = New System.Drawing.Size(488, 16)
        Me.LabelDescrizioneNomeContattoAlternativo.TabIndex = 149
        Me.LabelDescrizioneNomeContattoAlternativo.Text = "Descrizione contatto alternativo"
        '
        'LabelDescrizioneTelefonoContattoAlternativo
        '
        Me.LabelDescrizioneTelefonoContattoAlternativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTelefonoContattoAlternativo.Location = New System.Drawing.Point(8, 48)
        Me.LabelDescrizioneTelefonoContattoAlternativo.Name = "LabelDescrizioneTelefonoContattoAlternativo"
        Me.LabelDescrizioneTelefonoContattoAlternativo.Size = New System.Drawing.Size(152, 16)
        Me.LabelDescrizioneTelefonoContattoAlternativo.TabIndex = 142
        Me.LabelDescrizioneTelefonoContattoAlternativo.Text = "Telefono alternativo"
        '
        'LabelDescrizioneEMailContattoAlternativo
        '
        Me.LabelDescrizioneEMailContattoAlternativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneEMailContattoAlternativo.Location = New System.Drawing.Point(168, 48)
        Me.LabelDescrizioneEMailContattoAlternativo.Name = "LabelDescrizioneEMailContattoAlternativo"
        Me.LabelDescrizioneEMailContattoAlternativo.Size = New System.Drawing.Size(328, 16)
        Me.LabelDescrizioneEMailContattoAlternativo.TabIndex = 143
        Me.LabelDescrizioneEMailContattoAlternativo.Text = "eMail alternativa"
        '
        'TextBoxTelefonoContattoAlternativo
        '
        Me.TextBoxTelefonoContattoAlternativo.Enabled = False
        Me.TextBoxTelefonoContattoAlternativo.Location = New System.Drawing.Point(8, 64)
        Me.TextBoxTelefonoContattoAlternativo.MaxLength = 20
        Me.TextBoxTelefonoContattoAlternativo.Name = "TextBoxTelefonoContattoAlternativo"
        Me.TextBoxTelefonoContattoAlternativo.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxTelefonoContattoAlternativo.TabIndex = 144
        Me.TextBoxTelefonoContattoAlternativo.Text = "TextBoxTelefonoContattoAlternativo"
        '
        'TextBoxEMailContattoAlternativo
        '
        Me.TextBoxEMailContattoAlternativo.Enabled = False
        Me.TextBoxEMailContattoAlternativo.Location = New System.Drawing.Point(168, 64)
        Me.TextBoxEMailContattoAlternativo.MaxLength = 100
        Me.TextBoxEMailContattoAlternativo.Name = "TextBoxEMailContattoAlternativo"
        Me.TextBoxEMailContattoAlternativo.Size = New System.Drawing.Size(328, 20)
        Me.TextBoxEMailContattoAlternativo.TabIndex = 145
        Me.TextBoxEMailContattoAlternativo.Text = "TextBoxEMailContattoAlternativo"
        '
        'TextBoxNomeContattoAlternativo
        '
        Me.TextBoxNomeContattoAlternativo.Enabled = False
        Me.TextBoxNomeContattoAlternativo.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxNomeContattoAlternativo.MaxLength = 100
        Me.TextBoxNomeContattoAlternativo.Name = "TextBoxNomeContattoAlternativo"
        Me.TextBoxNomeContattoAlternativo.Size = New System.Drawing.Size(488, 20)
        Me.TextBoxNomeContattoAlternativo.TabIndex = 150
        Me.TextBoxNomeContattoAlternativo.Text = "TextBoxNomeContattoAlternativo"
        '
        'ButtonSfogliaPostazioneContatto
        '
        Me.ButtonSfogliaPostazioneContatto.Location = New System.Drawing.Point(8, 96)
        Me.ButtonSfogliaPostazioneContatto.Name = "ButtonSfogliaPostazioneContatto"
        Me.ButtonSfogliaPostazioneContatto.Size = New System.Drawing.Size(176, 23)
        Me.ButtonSfogliaPostazioneContatto.TabIndex = 168
        Me.ButtonSfogliaPostazioneContatto.Text = "Cambia postazione"
        Me.ButtonSfogliaPostazioneContatto.UseVisualStyleBackColor = True
        '
        'CheckBoxContattoSpecificaContattoAlternativo
        '
        Me.CheckBoxContattoSpecificaContattoAlternativo.Location = New System.Drawing.Point(8, 176)
        Me.CheckBoxContattoSpecificaContattoAlternativo.Name = "CheckBoxContattoSpecificaContattoAlternativo"
        Me.CheckBoxContattoSpecificaContattoAlternativo.Size = New System.Drawing.Size(176, 40)
        Me.CheckBoxContattoSpecificaContattoAlternativo.TabIndex = 152
        Me.CheckBoxContattoSpecificaContattoAlternativo.Text = "Specifica un contatto non presente come postazione"
        Me.CheckBoxContattoSpecificaContattoAlternativo.UseVisualStyleBackColor = True
        '
        'CheckBoxContattoSpecificaPostazione
        '
        Me.CheckBoxContattoSpecificaPostazione.Checked = True
        Me.CheckBoxContattoSpecificaPostazione.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxContattoSpecificaPostazione.Location = New System.Drawing.Point(8, 56)
        Me.CheckBoxContattoSpecificaPostazione.Name = "CheckBoxContattoSpecificaPostazione"
        Me.CheckBoxContattoSpecificaPostazione.Size = New System.Drawing.Size(176, 40)
        Me.CheckBoxContattoSpecificaPostazione.TabIndex = 151
        Me.CheckBoxContattoSpecificaPostazione.Text = "Specifica una postazione come contatto"
        Me.CheckBoxContattoSpecificaPostazione.UseVisualStyleBackColor = True
        '
        'LabelErrorePostazioneSelezionata
        '
        Me.LabelErrorePostazioneSelezionata.BackColor = System.Drawing.Color.White
        Me.LabelErrorePostazioneSelezionata.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelErrorePostazioneSelezionata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelErrorePostazioneSelezionata.ForeColor = System.Drawing.Color.Red
        Me.LabelErrorePostazioneSelezionata.Location = New System.Drawing.Point(8, 120)
        Me.LabelErrorePostazioneSelezionata.Name = "LabelErrorePostazioneSelezionata"
        Me.LabelErrorePostazioneSelezionata.Size = New System.Drawing.Size(176, 56)
        Me.LabelErrorePostazioneSelezionata.TabIndex = 166
        Me.LabelErrorePostazioneSelezionata.Text = "La postazione selezionata non ha un recapito utilizzabile"
        Me.LabelErrorePostazioneSelezionata.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelErrorePostazioneSelezionata.Visible = False
        '
        'LabelErroreContattoAlternativoSelezionato
        '
        Me.LabelErroreContattoAlternativoSelezionato.BackColor = System.Drawing.Color.White
        Me.LabelErroreContattoAlternativoSelezionato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelErroreContattoAlternativoSelezionato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelErroreContattoAlternativoSelezionato.ForeColor = System.Drawing.Color.Red
        Me.LabelErroreContattoAlternativoSelezionato.Location = New System.Drawing.Point(8, 216)
        Me.LabelErroreContattoAlternativoSelezionato.Name = "LabelErroreContattoAlternativoSelezionato"
        Me.LabelErroreContattoAlternativoSelezionato.Size = New System.Drawing.Size(176, 56)
        Me.LabelErroreContattoAlternativoSelezionato.TabIndex = 167
        Me.LabelErroreContattoAlternativoSelezionato.Text = "I dati del contatto alternativo non sono completi oppure non sono utilizzabili"
        Me.LabelErroreContattoAlternativoSelezionato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelErroreContattoAlternativoSelezionato.Visible = False
        '
        'Panel04_NoteProblema
        '
        Me.Panel04_NoteProblema.Controls.Add(Me.Panel3)
        Me.Panel04_NoteProblema.Controls.Add(Me.TextBoxTitoloProblema)
        Me.Panel04_NoteProblema.Controls.Add(Me.LabelDescrizioneTitoloProblema)
        Me.Panel04_NoteProblema.Controls.Add(Me.TextBoxNoteProblema)
        Me.Panel04_NoteProblema.Controls.Add(Me.LabelDescrizioneNoteProblema)
        Me.Panel04_NoteProblema.Location = New System.Drawing.Point(200, 288)
        Me.Panel04_NoteProblema.Name = "Panel04_NoteProblema"
        Me.Panel04_NoteProblema.Size = New System.Drawing.Size(712, 400)
        Me.Panel04_NoteProblema.TabIndex = 16
        Me.Panel04_NoteProblema.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione)
        Me.Panel3.Controls.Add(Me.Panel04_PanelIntestazione_LabelTitoloIntestazione)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(712, 48)
        Me.Panel3.TabIndex = 172
        '
        'Panel04_PanelIntestazione_LabelSottotitoloIntestazione
        '
        Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione.Location = New System.Drawing.Point(480, 24)
        Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione.Name = "Panel04_PanelIntestazione_LabelSottotitoloIntestazione"
        Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione.Size = New System.Drawing.Size(224, 16)
        Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione.TabIndex = 127
        Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione.Text = "Descrizione del problema"
        Me.Panel04_PanelIntestazione_LabelSottotitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel04_PanelIntestazione_LabelTitoloIntestazione
        '
        Me.Panel04_PanelIntestazione_LabelTitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel04_PanelIntestazione_LabelTitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel04_PanelIntestazione_LabelTitoloIntestazione.Location = New System.Drawing.Point(8, 8)
        Me.Panel04_PanelIntestazione_LabelTitoloIntestazione.Name = "Panel04_PanelIntestazione_LabelTitoloIntestazione"
        Me.Panel04_PanelIntestazione_LabelTitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel04_PanelIntestazione_LabelTitoloIntestazione.Size = New System.Drawing.Size(440, 32)
        Me.Panel04_PanelIntestazione_LabelTitoloIntestazione.TabIndex = 126
        Me.Panel04_PanelIntestazione_LabelTitoloIntestazione.Text = "Creazione ticket"
        Me.Panel04_PanelIntestazione_LabelTitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTitoloProblema
        '
        Me.TextBoxTitoloProblema.Location = New System.Drawing.Point(8, 72)
        Me.TextBoxTitoloProblema.Name = "TextBoxTitoloProblema"
        Me.TextBoxTitoloProblema.Size = New System.Drawing.Size(696, 20)
        Me.TextBoxTitoloProblema.TabIndex = 148
        Me.TextBoxTitoloProblema.Text = "TextBoxTitoloProblema"
        '
        'LabelDescrizioneTitoloProblema
        '
        Me.LabelDescrizioneTitoloProblema.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTitoloProblema.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneTitoloProblema.Name = "LabelDescrizioneTitoloProblema"
        Me.LabelDescrizioneTitoloProblema.Size = New System.Drawing.Size(696, 16)
        Me.LabelDescrizioneTitoloProblema.TabIndex = 147
        Me.LabelDescrizioneTitoloProblema.Text = "Titolo problema"
        '
        'TextBoxNoteProblema
        '
        Me.TextBoxNoteProblema.Location = New System.Drawing.Point(8, 120)
        Me.TextBoxNoteProblema.Multiline = True
        Me.TextBoxNoteProblema.Name = "TextBoxNoteProblema"
        Me.TextBoxNoteProblema.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteProblema.Size = New System.Drawing.Size(696, 272)
        Me.TextBoxNoteProblema.TabIndex = 146
        Me.TextBoxNoteProblema.Text = "TextBoxNoteProblema"
        '
        'LabelDescrizioneNoteProblema
        '
        Me.LabelDescrizioneNoteProblema.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNoteProblema.Location = New System.Drawing.Point(8, 104)
        Me.LabelDescrizioneNoteProblema.Name = "LabelDescrizioneNoteProblema"
        Me.LabelDescrizioneNoteProblema.Size = New System.Drawing.Size(696, 16)
        Me.LabelDescrizioneNoteProblema.TabIndex = 145
        Me.LabelDescrizioneNoteProblema.Text = "Note problema"
        '
        'Panel08_Flag
        '
        Me.Panel08_Flag.Controls.Add(Me.Panel7)
        Me.Panel08_Flag.Controls.Add(Me.ControlloSelezioneFlag)
        Me.Panel08_Flag.Location = New System.Drawing.Point(392, 96)
        Me.Panel08_Flag.Name = "Panel08_Flag"
        Me.Panel08_Flag.Size = New System.Drawing.Size(712, 400)
        Me.Panel08_Flag.TabIndex = 17
        Me.Panel08_Flag.Visible = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione)
        Me.Panel7.Controls.Add(Me.Panel08_PanelIntestazione_LabelTitoloIntestazione)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(712, 48)
        Me.Panel7.TabIndex = 171
        '
        'Panel08_PanelIntestazione_LabelSottotitoloIntestazione
        '
        Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione.Location = New System.Drawing.Point(480, 24)
        Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione.Name = "Panel08_PanelIntestazione_LabelSottotitoloIntestazione"
        Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione.Size = New System.Drawing.Size(224, 16)
        Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione.TabIndex = 127
        Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione.Text = "Flag"
        Me.Panel08_PanelIntestazione_LabelSottotitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel08_PanelIntestazione_LabelTitoloIntestazione
        '
        Me.Panel08_PanelIntestazione_LabelTitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel08_PanelIntestazione_LabelTitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel08_PanelIntestazione_LabelTitoloIntestazione.Location = New System.Drawing.Point(8, 8)
        Me.Panel08_PanelIntestazione_LabelTitoloIntestazione.Name = "Panel08_PanelIntestazione_LabelTitoloIntestazione"
        Me.Panel08_PanelIntestazione_LabelTitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel08_PanelIntestazione_LabelTitoloIntestazione.Size = New System.Drawing.Size(440, 32)
        Me.Panel08_PanelIntestazione_LabelTitoloIntestazione.TabIndex = 126
        Me.Panel08_PanelIntestazione_LabelTitoloIntestazione.Text = "Creazione ticket"
        Me.Panel08_PanelIntestazione_LabelTitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlloSelezioneFlag
        '
        Me.ControlloSelezioneFlag.Location = New System.Drawing.Point(8, 56)
        Me.ControlloSelezioneFlag.Name = "ControlloSelezioneFlag"
        Me.ControlloSelezioneFlag.Size = New System.Drawing.Size(696, 320)
        Me.ControlloSelezioneFlag.TabIndex = 127
        '
        'LabelDescrizioneDataScadenzaAttività
        '
        Me.LabelDescrizioneDataScadenzaAttività.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataScadenzaAttività.Location = New System.Drawing.Point(408, 56)
        Me.LabelDescrizioneDataScadenzaAttività.Name = "LabelDescrizioneDataScadenzaAttività"
        Me.LabelDescrizioneDataScadenzaAttività.Size = New System.Drawing.Size(152, 16)
        Me.LabelDescrizioneDataScadenzaAttività.TabIndex = 150
        Me.LabelDescrizioneDataScadenzaAttività.Text = "Data scadenza attività"
        Me.LabelDescrizioneDataScadenzaAttività.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto
        '
        Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.AutoSize = True
        Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Location = New System.Drawing.Point(16, 104)
        Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Name = "RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto"
        Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Size = New System.Drawing.Size(292, 17)
        Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.TabIndex = 146
        Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.TabStop = True
        Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Text = "Seleziona un fornitore e un contratto di supporto specifici"
        Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.UseVisualStyleBackColor = True
        '
        'RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto
        '
        Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.AutoSize = True
        Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Location = New System.Drawing.Point(16, 80)
        Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Name = "RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto"
        Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Size = New System.Drawing.Size(319, 17)
        Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.TabIndex = 145
        Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.TabStop = True
        Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Text = "Usa il fornitore e il contratto di supporto specificati per l'oggetto"
        Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.UseVisualStyleBackColor = True
        '
        'RadioButtonSupportoEsternoNessunFornitoreEContratto
        '
        Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.AutoSize = True
        Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Location = New System.Drawing.Point(16, 56)
        Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Name = "RadioButtonSupportoEsternoNessunFornitoreEContratto"
        Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Size = New System.Drawing.Size(211, 17)
        Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.TabIndex = 144
        Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.TabStop = True
        Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Text = "Nessun fornitore o contratto di supporto"
        Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.UseVisualStyleBackColor = True
        '
        'Panel06_SupportoEsterno
        '
        Me.Panel06_SupportoEsterno.Controls.Add(Me.Panel5)
        Me.Panel06_SupportoEsterno.Controls.Add(Me.TextBoxCodiceChiamataEsterna)
        Me.Panel06_SupportoEsterno.Controls.Add(Me.LabelDescrizioneCodiceChiamataEsterna)
        Me.Panel06_SupportoEsterno.Controls.Add(Me.LabelDescrizioneDataScadenzaAttività)
        Me.Panel06_SupportoEsterno.Controls.Add(Me.ControlloCalendarioDataScadenzaAttività)
        Me.Panel06_SupportoEsterno.Controls.Add(Me.ControlloSelezioneFornitoreEContratto)
        Me.Panel06_SupportoEsterno.Controls.Add(Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto)
        Me.Panel06_SupportoEsterno.Controls.Add(Me.RadioButtonSupportoEsternoNessunFornitoreEContratto)
        Me.Panel06_SupportoEsterno.Controls.Add(Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto)
        Me.Panel06_SupportoEsterno.Location = New System.Drawing.Point(296, 192)
        Me.Panel06_SupportoEsterno.Name = "Panel06_SupportoEsterno"
        Me.Panel06_SupportoEsterno.Size = New System.Drawing.Size(712, 400)
        Me.Panel06_SupportoEsterno.TabIndex = 20
        Me.Panel06_SupportoEsterno.Visible = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.Controls.Add(Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione)
        Me.Panel5.Controls.Add(Me.Panel06_PanelIntestazione_LabelTitoloIntestazione)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(712, 48)
        Me.Panel5.TabIndex = 171
        '
        'Panel06_PanelIntestazione_LabelSottotitoloIntestazione
        '
        Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione.Location = New System.Drawing.Point(480, 24)
        Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione.Name = "Panel06_PanelIntestazione_LabelSottotitoloIntestazione"
        Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione.Size = New System.Drawing.Size(224, 16)
        Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione.TabIndex = 127
        Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione.Text = "Selezione del fornitore e del contratto"
        Me.Panel06_PanelIntestazione_LabelSottotitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel06_PanelIntestazione_LabelTitoloIntestazione
        '
        Me.Panel06_PanelIntestazione_LabelTitoloIntestazione.BackColor = System.Drawing.Color.White
        Me.Panel06_PanelIntestazione_LabelTitoloIntestazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel06_PanelIntestazione_LabelTitoloIntestazione.Location = New System.Drawing.Point(8, 8)
        Me.Panel06_PanelIntestazione_LabelTitoloIntestazione.Name = "Panel06_PanelIntestazione_LabelTitoloIntestazione"
        Me.Panel06_PanelIntestazione_LabelTitoloIntestazione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel06_PanelIntestazione_LabelTitoloIntestazione.Size = New System.Drawing.Size(440, 32)
        Me.Panel06_PanelIntestazione_LabelTitoloIntestazione.TabIndex = 126
        Me.Panel06_PanelIntestazione_LabelTitoloIntestazione.Text = "Creazione ticket"
        Me.Panel06_PanelIntestazione_LabelTitoloIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxCodiceChiamataEsterna
        '
        Me.TextBoxCodiceChiamataEsterna.Location = New System.Drawing.Point(568, 88)
        Me.TextBoxCodiceChiamataEsterna.Name = "TextBoxCodiceChiamataEsterna"
        Me.TextBoxCodiceChiamataEsterna.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxCodiceChiamataEsterna.TabIndex = 153
        Me.TextBoxCodiceChiamataEsterna.Text = "TextBoxCodiceChiamataEsterna"
        '
        'LabelDescrizioneCodiceChiamataEsterna
        '
        Me.LabelDescrizioneCodiceChiamataEsterna.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneCodiceChiamataEsterna.Location = New System.Drawing.Point(408, 88)
        Me.LabelDescrizioneCodiceChiamataEsterna.Name = "LabelDescrizioneCodiceChiamataEsterna"
        Me.LabelDescrizioneCodiceChiamataEsterna.Size = New System.Drawing.Size(152, 16)
        Me.LabelDescrizioneCodiceChiamataEsterna.TabIndex = 152
        Me.LabelDescrizioneCodiceChiamataEsterna.Text = "Codice ticket del fornitore"
        Me.LabelDescrizioneCodiceChiamataEsterna.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ControlloCalendarioDataScadenzaAttività
        '
        Me.ControlloCalendarioDataScadenzaAttività.CustomFormat = Nothing
        Me.ControlloCalendarioDataScadenzaAttività.Format = System.Windows.Forms.DateTimePickerFormat.Long
        Me.ControlloCalendarioDataScadenzaAttività.Location = New System.Drawing.Point(568, 56)
        Me.ControlloCalendarioDataScadenzaAttività.Name = "ControlloCalendarioDataScadenzaAttività"
        Me.ControlloCalendarioDataScadenzaAttività.ShowCheckBox = True
        Me.ControlloCalendarioDataScadenzaAttività.Size = New System.Drawing.Size(128, 24)
        Me.ControlloCalendarioDataScadenzaAttività.TabIndex = 147
        Me.ControlloCalendarioDataScadenzaAttività.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'ControlloSelezioneFornitoreEContratto
        '
        Me.ControlloSelezioneFornitoreEContratto.Location = New System.Drawing.Point(16, 120)
        Me.ControlloSelezioneFornitoreEContratto.Name = "ControlloSelezioneFornitoreEContratto"
        Me.ControlloSelezioneFornitoreEContratto.Size = New System.Drawing.Size(683, 272)
        Me.ControlloSelezioneFornitoreEContratto.TabIndex = 151
        Me.ControlloSelezioneFornitoreEContratto.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'OLD_WizardApriChiamata350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel01_InformazioniContatto)
        Me.Controls.Add(Me.Panel10_InserimentoAutorizzazioni)
        Me.Controls.Add(Me.Panel09_InserimentoAllegati)
        Me.Controls.Add(Me.Panel08_Flag)
        Me.Controls.Add(Me.Panel07_SelezioneGruppoSupporto)
        Me.Controls.Add(Me.Panel06_SupportoEsterno)
        Me.Controls.Add(Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema)
        Me.Controls.Add(Me.Panel04_NoteProblema)
        Me.Controls.Add(Me.Panel03_SelezioneTipoProblema)
        Me.Controls.Add(Me.Panel02_ListaOggetti)
        Me.Name = "OLD_WizardApriChiamata350"
        Me.Size = New System.Drawing.Size(1213, 849)
        Me.Panel02_ListaOggetti.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.GrigliaOggettiCompleta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel03_SelezioneTipoProblema.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel05_GrigliaOggettiCompatibiliConTipoProblema.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel07_SelezioneGruppoSupporto.ResumeLayout(False)
        Me.Panel07_SelezioneGruppoSupporto.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel09_InserimentoAllegati.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel10_InserimentoAutorizzazioni.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel01_InformazioniContatto.ResumeLayout(False)
        Me.Panel01_PanelIntestazione.ResumeLayout(False)
        Me.TabControlContatto.ResumeLayout(False)
        Me.TabPageContatto.ResumeLayout(False)
        Me.TabPageContattoAlternativo.ResumeLayout(False)
        Me.TabPageContattoAlternativo.PerformLayout()
        Me.Panel04_NoteProblema.ResumeLayout(False)
        Me.Panel04_NoteProblema.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel08_Flag.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel06_SupportoEsterno.ResumeLayout(False)
        Me.Panel06_SupportoEsterno.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
