Imports LanleRix.ImageControls

Partial Class Asset
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Asset))
        Me.Albero = New System.Windows.Forms.TreeView()
        Me.CTMenuStripAsset = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CTMenuStripAssetNuovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetRinomina = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetTrasferisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetScarica = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetElencoTrasferimenti = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetElencoTrasferimentiDiPostazioni = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetElencoTrasferimentiDiOggetti = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetCreaTicket = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetElencoTicketAperti = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetElencoTicketChiusi = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetFiller3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetComposizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumera = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraServiziEnterprise = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraServiziEnterpriseTutti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraOggetti = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraOggettiOvunque = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetEnumeraOggettiDiProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraAccessori = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraAccessoriOvunque = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraPostazioni = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraPostazioniTutte = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraPostazioniTipoSpecifico = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetEnumeraFornitori = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEnumeraContratti = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEsporta = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEsportaElenco = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEsportaSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetEsportaInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetFiller4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetFiller5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetCerca = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetAmministratoriLocali = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetAmministratoriLocaliElencoAmministratori = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetAmministratoriLocaliTrovaAmministratore = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetServizi = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetServiziElencoServizi = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetServiziTrovaServizio = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetSoftware = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetSoftwareElencoSistemiOperativi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetSoftwareElencoApplicazioni = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetSoftwareTrovaApplicazioni = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetHardwareElencoSistemiHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetHardwareElencoComponentiHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetHardwareTrovaComponentiHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetFiller6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetAttività = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetAttivitàAggiornaDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetAttivitàAttivaDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetFiller7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServiceControllerConnettore = New System.ServiceProcess.ServiceController()
        Me.ButtonDebug = New System.Windows.Forms.Button()
        Me.ButtonContaImmagini = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBoxDebug = New System.Windows.Forms.GroupBox()
        Me.TextBoxCodiceImmagine = New System.Windows.Forms.TextBox()
        Me.PictureBoxImmagineSelezionata = New System.Windows.Forms.PictureBox()
        Me.LabelNumeroImmagini = New System.Windows.Forms.Label()
        Me.TreeViewDebug = New System.Windows.Forms.TreeView()
        Me.CTMenuStripAsset.SuspendLayout()
        Me.GroupBoxDebug.SuspendLayout()
        CType(Me.PictureBoxImmagineSelezionata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Albero
        '
        Me.Albero.BackColor = System.Drawing.Color.White
        Me.Albero.ContextMenuStrip = Me.CTMenuStripAsset
        Me.Albero.Cursor = System.Windows.Forms.Cursors.Default
        Me.Albero.HideSelection = False
        Me.Albero.LabelEdit = True
        Me.Albero.Location = New System.Drawing.Point(0, 0)
        Me.Albero.Name = "Albero"
        Me.Albero.Size = New System.Drawing.Size(240, 312)
        Me.Albero.TabIndex = 2
        '
        'CTMenuStripAsset
        '
        Me.CTMenuStripAsset.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetNuovo, Me.CTMenuStripAssetRinomina, Me.CTMenuStripAssetElimina, Me.CTMenuStripAssetFiller1, Me.CTMenuStripAssetTrasferisci, Me.CTMenuStripAssetScarica, Me.CTMenuStripAssetElencoTrasferimenti, Me.CTMenuStripAssetFiller2, Me.CTMenuStripAssetCreaTicket, Me.CTMenuStripAssetElencoTicketAperti, Me.CTMenuStripAssetElencoTicketChiusi, Me.CTMenuStripAssetFiller3, Me.CTMenuStripAssetComposizione, Me.CTMenuStripAssetEnumera, Me.CTMenuStripAssetEsporta, Me.CTMenuStripAssetFiller4, Me.CTMenuStripAssetAggiorna, Me.CTMenuStripAssetFiller5, Me.CTMenuStripAssetCerca, Me.CTMenuStripAssetAmministratoriLocali, Me.CTMenuStripAssetServizi, Me.CTMenuStripAssetSoftware, Me.CTMenuStripAssetHardware, Me.CTMenuStripAssetFiller6, Me.CTMenuStripAssetAttività, Me.CTMenuStripAssetFiller7, Me.CTMenuStripAssetProprietà})
        Me.CTMenuStripAsset.Name = "CTMenuStripAsset"
        Me.CTMenuStripAsset.Size = New System.Drawing.Size(186, 486)
        '
        'CTMenuStripAssetNuovo
        '
        Me.CTMenuStripAssetNuovo.Image = CType(resources.GetObject("CTMenuStripAssetNuovo.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetNuovo.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetNuovo.Name = "CTMenuStripAssetNuovo"
        Me.CTMenuStripAssetNuovo.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetNuovo.Text = "Nuovo"
        '
        'CTMenuStripAssetRinomina
        '
        Me.CTMenuStripAssetRinomina.Name = "CTMenuStripAssetRinomina"
        Me.CTMenuStripAssetRinomina.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetRinomina.Text = "Rinomina"
        '
        'CTMenuStripAssetElimina
        '
        Me.CTMenuStripAssetElimina.Image = CType(resources.GetObject("CTMenuStripAssetElimina.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetElimina.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetElimina.Name = "CTMenuStripAssetElimina"
        Me.CTMenuStripAssetElimina.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetElimina.Text = "Elimina"
        '
        'CTMenuStripAssetFiller1
        '
        Me.CTMenuStripAssetFiller1.Name = "CTMenuStripAssetFiller1"
        Me.CTMenuStripAssetFiller1.Size = New System.Drawing.Size(182, 6)
        '
        'CTMenuStripAssetTrasferisci
        '
        Me.CTMenuStripAssetTrasferisci.Name = "CTMenuStripAssetTrasferisci"
        Me.CTMenuStripAssetTrasferisci.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetTrasferisci.Text = "Sposta"
        '
        'CTMenuStripAssetScarica
        '
        Me.CTMenuStripAssetScarica.Image = CType(resources.GetObject("CTMenuStripAssetScarica.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetScarica.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetScarica.Name = "CTMenuStripAssetScarica"
        Me.CTMenuStripAssetScarica.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetScarica.Text = "Scarica"
        '
        'CTMenuStripAssetElencoTrasferimenti
        '
        Me.CTMenuStripAssetElencoTrasferimenti.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetElencoTrasferimentiDiPostazioni, Me.CTMenuStripAssetElencoTrasferimentiDiOggetti})
        Me.CTMenuStripAssetElencoTrasferimenti.Name = "CTMenuStripAssetElencoTrasferimenti"
        Me.CTMenuStripAssetElencoTrasferimenti.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetElencoTrasferimenti.Text = "Lista trasferimenti"
        '
        'CTMenuStripAssetElencoTrasferimentiDiPostazioni
        '
        Me.CTMenuStripAssetElencoTrasferimentiDiPostazioni.Name = "CTMenuStripAssetElencoTrasferimentiDiPostazioni"
        Me.CTMenuStripAssetElencoTrasferimentiDiPostazioni.Size = New System.Drawing.Size(213, 22)
        Me.CTMenuStripAssetElencoTrasferimentiDiPostazioni.Text = "Trasferimenti di postazioni"
        '
        'CTMenuStripAssetElencoTrasferimentiDiOggetti
        '
        Me.CTMenuStripAssetElencoTrasferimentiDiOggetti.Name = "CTMenuStripAssetElencoTrasferimentiDiOggetti"
        Me.CTMenuStripAssetElencoTrasferimentiDiOggetti.Size = New System.Drawing.Size(213, 22)
        Me.CTMenuStripAssetElencoTrasferimentiDiOggetti.Text = "Trasferimenti di oggetti"
        '
        'CTMenuStripAssetFiller2
        '
        Me.CTMenuStripAssetFiller2.Name = "CTMenuStripAssetFiller2"
        Me.CTMenuStripAssetFiller2.Size = New System.Drawing.Size(182, 6)
        '
        'CTMenuStripAssetCreaTicket
        '
        Me.CTMenuStripAssetCreaTicket.Name = "CTMenuStripAssetCreaTicket"
        Me.CTMenuStripAssetCreaTicket.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetCreaTicket.Text = "Crea ticket"
        '
        'CTMenuStripAssetElencoTicketAperti
        '
        Me.CTMenuStripAssetElencoTicketAperti.Image = CType(resources.GetObject("CTMenuStripAssetElencoTicketAperti.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetElencoTicketAperti.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetElencoTicketAperti.Name = "CTMenuStripAssetElencoTicketAperti"
        Me.CTMenuStripAssetElencoTicketAperti.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetElencoTicketAperti.Text = "Ticket aperti"
        '
        'CTMenuStripAssetElencoTicketChiusi
        '
        Me.CTMenuStripAssetElencoTicketChiusi.Image = CType(resources.GetObject("CTMenuStripAssetElencoTicketChiusi.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetElencoTicketChiusi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetElencoTicketChiusi.Name = "CTMenuStripAssetElencoTicketChiusi"
        Me.CTMenuStripAssetElencoTicketChiusi.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetElencoTicketChiusi.Text = "Ticket chiusi"
        '
        'CTMenuStripAssetFiller3
        '
        Me.CTMenuStripAssetFiller3.Name = "CTMenuStripAssetFiller3"
        Me.CTMenuStripAssetFiller3.Size = New System.Drawing.Size(182, 6)
        '
        'CTMenuStripAssetComposizione
        '
        Me.CTMenuStripAssetComposizione.Image = CType(resources.GetObject("CTMenuStripAssetComposizione.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetComposizione.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetComposizione.Name = "CTMenuStripAssetComposizione"
        Me.CTMenuStripAssetComposizione.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetComposizione.Text = "Composizione"
        '
        'CTMenuStripAssetEnumera
        '
        Me.CTMenuStripAssetEnumera.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetEnumeraServiziEnterprise, Me.CTMenuStripAssetEnumeraOggetti, Me.CTMenuStripAssetEnumeraAccessori, Me.CTMenuStripAssetEnumeraPostazioni, Me.ToolStripMenuItem4, Me.CTMenuStripAssetEnumeraFornitori, Me.CTMenuStripAssetEnumeraContratti})
        Me.CTMenuStripAssetEnumera.Name = "CTMenuStripAssetEnumera"
        Me.CTMenuStripAssetEnumera.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetEnumera.Text = "Elenca"
        '
        'CTMenuStripAssetEnumeraServiziEnterprise
        '
        Me.CTMenuStripAssetEnumeraServiziEnterprise.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetEnumeraServiziEnterpriseTutti, Me.ToolStripMenuItem5, Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietà})
        Me.CTMenuStripAssetEnumeraServiziEnterprise.Name = "CTMenuStripAssetEnumeraServiziEnterprise"
        Me.CTMenuStripAssetEnumeraServiziEnterprise.Size = New System.Drawing.Size(162, 22)
        Me.CTMenuStripAssetEnumeraServiziEnterprise.Text = "Servizi Enterprise"
        '
        'CTMenuStripAssetEnumeraServiziEnterpriseTutti
        '
        Me.CTMenuStripAssetEnumeraServiziEnterpriseTutti.Name = "CTMenuStripAssetEnumeraServiziEnterpriseTutti"
        Me.CTMenuStripAssetEnumeraServiziEnterpriseTutti.Size = New System.Drawing.Size(136, 22)
        Me.CTMenuStripAssetEnumeraServiziEnterpriseTutti.Text = "Tutti"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(133, 6)
        '
        'CTMenuStripAssetEnumeraServiziEnterpriseDiProprietà
        '
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietà.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione, Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente})
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietà.Name = "CTMenuStripAssetEnumeraServiziEnterpriseDiProprietà"
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietà.Size = New System.Drawing.Size(136, 22)
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietà.Text = "Di proprietà"
        '
        'CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione
        '
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione.Name = "CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione"
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione.Size = New System.Drawing.Size(159, 22)
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione.Text = "della postazione"
        '
        'CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente
        '
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente.Name = "CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente"
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente.Size = New System.Drawing.Size(159, 22)
        Me.CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente.Text = "dell'utente"
        '
        'CTMenuStripAssetEnumeraOggetti
        '
        Me.CTMenuStripAssetEnumeraOggetti.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetEnumeraOggettiOvunque, Me.CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico, Me.ToolStripMenuItem3, Me.CTMenuStripAssetEnumeraOggettiDiProprietà})
        Me.CTMenuStripAssetEnumeraOggetti.Name = "CTMenuStripAssetEnumeraOggetti"
        Me.CTMenuStripAssetEnumeraOggetti.Size = New System.Drawing.Size(162, 22)
        Me.CTMenuStripAssetEnumeraOggetti.Text = "Oggetti"
        '
        'CTMenuStripAssetEnumeraOggettiOvunque
        '
        Me.CTMenuStripAssetEnumeraOggettiOvunque.Name = "CTMenuStripAssetEnumeraOggettiOvunque"
        Me.CTMenuStripAssetEnumeraOggettiOvunque.Size = New System.Drawing.Size(245, 22)
        Me.CTMenuStripAssetEnumeraOggettiOvunque.Text = "Ovunque"
        '
        'CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico
        '
        Me.CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico.Image = CType(resources.GetObject("CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico.Name = "CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico"
        Me.CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico.Size = New System.Drawing.Size(245, 22)
        Me.CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico.Text = "In postazioni di un tipo specifico"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(242, 6)
        '
        'CTMenuStripAssetEnumeraOggettiDiProprietà
        '
        Me.CTMenuStripAssetEnumeraOggettiDiProprietà.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione, Me.CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente})
        Me.CTMenuStripAssetEnumeraOggettiDiProprietà.Name = "CTMenuStripAssetEnumeraOggettiDiProprietà"
        Me.CTMenuStripAssetEnumeraOggettiDiProprietà.Size = New System.Drawing.Size(245, 22)
        Me.CTMenuStripAssetEnumeraOggettiDiProprietà.Text = "Di proprietà"
        '
        'CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione
        '
        Me.CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione.Name = "CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione"
        Me.CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione.Size = New System.Drawing.Size(159, 22)
        Me.CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione.Text = "della postazione"
        '
        'CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente
        '
        Me.CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente.Name = "CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente"
        Me.CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente.Size = New System.Drawing.Size(159, 22)
        Me.CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente.Text = "dell'utente"
        '
        'CTMenuStripAssetEnumeraAccessori
        '
        Me.CTMenuStripAssetEnumeraAccessori.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetEnumeraAccessoriOvunque, Me.CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico})
        Me.CTMenuStripAssetEnumeraAccessori.Name = "CTMenuStripAssetEnumeraAccessori"
        Me.CTMenuStripAssetEnumeraAccessori.Size = New System.Drawing.Size(162, 22)
        Me.CTMenuStripAssetEnumeraAccessori.Text = "Accessori"
        '
        'CTMenuStripAssetEnumeraAccessoriOvunque
        '
        Me.CTMenuStripAssetEnumeraAccessoriOvunque.Name = "CTMenuStripAssetEnumeraAccessoriOvunque"
        Me.CTMenuStripAssetEnumeraAccessoriOvunque.Size = New System.Drawing.Size(245, 22)
        Me.CTMenuStripAssetEnumeraAccessoriOvunque.Text = "Ovunque"
        '
        'CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico
        '
        Me.CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico.Image = CType(resources.GetObject("CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico.Name = "CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico"
        Me.CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico.Size = New System.Drawing.Size(245, 22)
        Me.CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico.Text = "In postazioni di un tipo specifico"
        '
        'CTMenuStripAssetEnumeraPostazioni
        '
        Me.CTMenuStripAssetEnumeraPostazioni.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetEnumeraPostazioniTutte, Me.CTMenuStripAssetEnumeraPostazioniTipoSpecifico})
        Me.CTMenuStripAssetEnumeraPostazioni.Name = "CTMenuStripAssetEnumeraPostazioni"
        Me.CTMenuStripAssetEnumeraPostazioni.Size = New System.Drawing.Size(162, 22)
        Me.CTMenuStripAssetEnumeraPostazioni.Text = "Postazioni"
        '
        'CTMenuStripAssetEnumeraPostazioniTutte
        '
        Me.CTMenuStripAssetEnumeraPostazioniTutte.Name = "CTMenuStripAssetEnumeraPostazioniTutte"
        Me.CTMenuStripAssetEnumeraPostazioniTutte.Size = New System.Drawing.Size(176, 22)
        Me.CTMenuStripAssetEnumeraPostazioniTutte.Text = "Tutte"
        '
        'CTMenuStripAssetEnumeraPostazioniTipoSpecifico
        '
        Me.CTMenuStripAssetEnumeraPostazioniTipoSpecifico.Image = CType(resources.GetObject("CTMenuStripAssetEnumeraPostazioniTipoSpecifico.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetEnumeraPostazioniTipoSpecifico.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetEnumeraPostazioniTipoSpecifico.Name = "CTMenuStripAssetEnumeraPostazioniTipoSpecifico"
        Me.CTMenuStripAssetEnumeraPostazioniTipoSpecifico.Size = New System.Drawing.Size(176, 22)
        Me.CTMenuStripAssetEnumeraPostazioniTipoSpecifico.Text = "Di un tipo specifico"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(159, 6)
        '
        'CTMenuStripAssetEnumeraFornitori
        '
        Me.CTMenuStripAssetEnumeraFornitori.Name = "CTMenuStripAssetEnumeraFornitori"
        Me.CTMenuStripAssetEnumeraFornitori.Size = New System.Drawing.Size(162, 22)
        Me.CTMenuStripAssetEnumeraFornitori.Text = "Fornitori"
        '
        'CTMenuStripAssetEnumeraContratti
        '
        Me.CTMenuStripAssetEnumeraContratti.Name = "CTMenuStripAssetEnumeraContratti"
        Me.CTMenuStripAssetEnumeraContratti.Size = New System.Drawing.Size(162, 22)
        Me.CTMenuStripAssetEnumeraContratti.Text = "Contratti"
        '
        'CTMenuStripAssetEsporta
        '
        Me.CTMenuStripAssetEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetEsportaElenco, Me.CTMenuStripAssetEsportaSalva, Me.CTMenuStripAssetEsportaInviaA})
        Me.CTMenuStripAssetEsporta.Name = "CTMenuStripAssetEsporta"
        Me.CTMenuStripAssetEsporta.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetEsporta.Text = "Esporta"
        '
        'CTMenuStripAssetEsportaElenco
        '
        Me.CTMenuStripAssetEsportaElenco.Name = "CTMenuStripAssetEsportaElenco"
        Me.CTMenuStripAssetEsportaElenco.Size = New System.Drawing.Size(146, 22)
        Me.CTMenuStripAssetEsportaElenco.Text = "Elenco"
        '
        'CTMenuStripAssetEsportaSalva
        '
        Me.CTMenuStripAssetEsportaSalva.Image = CType(resources.GetObject("CTMenuStripAssetEsportaSalva.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetEsportaSalva.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetEsportaSalva.Name = "CTMenuStripAssetEsportaSalva"
        Me.CTMenuStripAssetEsportaSalva.Size = New System.Drawing.Size(146, 22)
        Me.CTMenuStripAssetEsportaSalva.Text = "Salva come ..."
        '
        'CTMenuStripAssetEsportaInviaA
        '
        Me.CTMenuStripAssetEsportaInviaA.Image = CType(resources.GetObject("CTMenuStripAssetEsportaInviaA.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetEsportaInviaA.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetEsportaInviaA.Name = "CTMenuStripAssetEsportaInviaA"
        Me.CTMenuStripAssetEsportaInviaA.Size = New System.Drawing.Size(146, 22)
        Me.CTMenuStripAssetEsportaInviaA.Text = "Invia a ..."
        '
        'CTMenuStripAssetFiller4
        '
        Me.CTMenuStripAssetFiller4.Name = "CTMenuStripAssetFiller4"
        Me.CTMenuStripAssetFiller4.Size = New System.Drawing.Size(182, 6)
        '
        'CTMenuStripAssetAggiorna
        '
        Me.CTMenuStripAssetAggiorna.Image = CType(resources.GetObject("CTMenuStripAssetAggiorna.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetAggiorna.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetAggiorna.Name = "CTMenuStripAssetAggiorna"
        Me.CTMenuStripAssetAggiorna.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetAggiorna.Text = "Aggiorna"
        '
        'CTMenuStripAssetFiller5
        '
        Me.CTMenuStripAssetFiller5.Name = "CTMenuStripAssetFiller5"
        Me.CTMenuStripAssetFiller5.Size = New System.Drawing.Size(182, 6)
        '
        'CTMenuStripAssetCerca
        '
        Me.CTMenuStripAssetCerca.Image = CType(resources.GetObject("CTMenuStripAssetCerca.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetCerca.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetCerca.Name = "CTMenuStripAssetCerca"
        Me.CTMenuStripAssetCerca.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetCerca.Text = "Trova"
        '
        'CTMenuStripAssetAmministratoriLocali
        '
        Me.CTMenuStripAssetAmministratoriLocali.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetAmministratoriLocaliElencoAmministratori, Me.CTMenuStripAssetAmministratoriLocaliTrovaAmministratore})
        Me.CTMenuStripAssetAmministratoriLocali.Name = "CTMenuStripAssetAmministratoriLocali"
        Me.CTMenuStripAssetAmministratoriLocali.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetAmministratoriLocali.Text = "Amministratori locali"
        '
        'CTMenuStripAssetAmministratoriLocaliElencoAmministratori
        '
        Me.CTMenuStripAssetAmministratoriLocaliElencoAmministratori.Name = "CTMenuStripAssetAmministratoriLocaliElencoAmministratori"
        Me.CTMenuStripAssetAmministratoriLocaliElencoAmministratori.Size = New System.Drawing.Size(190, 22)
        Me.CTMenuStripAssetAmministratoriLocaliElencoAmministratori.Text = "Elenco amministratori"
        '
        'CTMenuStripAssetAmministratoriLocaliTrovaAmministratore
        '
        Me.CTMenuStripAssetAmministratoriLocaliTrovaAmministratore.Image = CType(resources.GetObject("CTMenuStripAssetAmministratoriLocaliTrovaAmministratore.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetAmministratoriLocaliTrovaAmministratore.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetAmministratoriLocaliTrovaAmministratore.Name = "CTMenuStripAssetAmministratoriLocaliTrovaAmministratore"
        Me.CTMenuStripAssetAmministratoriLocaliTrovaAmministratore.Size = New System.Drawing.Size(190, 22)
        Me.CTMenuStripAssetAmministratoriLocaliTrovaAmministratore.Text = "Trova amministratore"
        '
        'CTMenuStripAssetServizi
        '
        Me.CTMenuStripAssetServizi.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetServiziElencoServizi, Me.CTMenuStripAssetServiziTrovaServizio})
        Me.CTMenuStripAssetServizi.Name = "CTMenuStripAssetServizi"
        Me.CTMenuStripAssetServizi.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetServizi.Text = "Servizi"
        '
        'CTMenuStripAssetServiziElencoServizi
        '
        Me.CTMenuStripAssetServiziElencoServizi.Name = "CTMenuStripAssetServiziElencoServizi"
        Me.CTMenuStripAssetServiziElencoServizi.Size = New System.Drawing.Size(145, 22)
        Me.CTMenuStripAssetServiziElencoServizi.Text = "Elenco servizi"
        '
        'CTMenuStripAssetServiziTrovaServizio
        '
        Me.CTMenuStripAssetServiziTrovaServizio.Image = CType(resources.GetObject("CTMenuStripAssetServiziTrovaServizio.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetServiziTrovaServizio.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetServiziTrovaServizio.Name = "CTMenuStripAssetServiziTrovaServizio"
        Me.CTMenuStripAssetServiziTrovaServizio.Size = New System.Drawing.Size(145, 22)
        Me.CTMenuStripAssetServiziTrovaServizio.Text = "Trova servizio"
        '
        'CTMenuStripAssetSoftware
        '
        Me.CTMenuStripAssetSoftware.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetSoftwareElencoSistemiOperativi, Me.ToolStripMenuItem2, Me.CTMenuStripAssetSoftwareElencoApplicazioni, Me.CTMenuStripAssetSoftwareTrovaApplicazioni})
        Me.CTMenuStripAssetSoftware.Name = "CTMenuStripAssetSoftware"
        Me.CTMenuStripAssetSoftware.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetSoftware.Text = "Software"
        '
        'CTMenuStripAssetSoftwareElencoSistemiOperativi
        '
        Me.CTMenuStripAssetSoftwareElencoSistemiOperativi.Name = "CTMenuStripAssetSoftwareElencoSistemiOperativi"
        Me.CTMenuStripAssetSoftwareElencoSistemiOperativi.Size = New System.Drawing.Size(175, 22)
        Me.CTMenuStripAssetSoftwareElencoSistemiOperativi.Text = "Sistemi operativi"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(172, 6)
        '
        'CTMenuStripAssetSoftwareElencoApplicazioni
        '
        Me.CTMenuStripAssetSoftwareElencoApplicazioni.Name = "CTMenuStripAssetSoftwareElencoApplicazioni"
        Me.CTMenuStripAssetSoftwareElencoApplicazioni.Size = New System.Drawing.Size(175, 22)
        Me.CTMenuStripAssetSoftwareElencoApplicazioni.Text = "Elenco applicazioni"
        '
        'CTMenuStripAssetSoftwareTrovaApplicazioni
        '
        Me.CTMenuStripAssetSoftwareTrovaApplicazioni.Image = CType(resources.GetObject("CTMenuStripAssetSoftwareTrovaApplicazioni.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetSoftwareTrovaApplicazioni.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetSoftwareTrovaApplicazioni.Name = "CTMenuStripAssetSoftwareTrovaApplicazioni"
        Me.CTMenuStripAssetSoftwareTrovaApplicazioni.Size = New System.Drawing.Size(175, 22)
        Me.CTMenuStripAssetSoftwareTrovaApplicazioni.Text = "Trova applicazione"
        '
        'CTMenuStripAssetHardware
        '
        Me.CTMenuStripAssetHardware.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetHardwareElencoSistemiHardware, Me.ToolStripMenuItem1, Me.CTMenuStripAssetHardwareElencoComponentiHardware, Me.CTMenuStripAssetHardwareTrovaComponentiHardware})
        Me.CTMenuStripAssetHardware.Name = "CTMenuStripAssetHardware"
        Me.CTMenuStripAssetHardware.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetHardware.Text = "Hardware"
        '
        'CTMenuStripAssetHardwareElencoSistemiHardware
        '
        Me.CTMenuStripAssetHardwareElencoSistemiHardware.Name = "CTMenuStripAssetHardwareElencoSistemiHardware"
        Me.CTMenuStripAssetHardwareElencoSistemiHardware.Size = New System.Drawing.Size(177, 22)
        Me.CTMenuStripAssetHardwareElencoSistemiHardware.Text = "Sistemi hardware"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(174, 6)
        '
        'CTMenuStripAssetHardwareElencoComponentiHardware
        '
        Me.CTMenuStripAssetHardwareElencoComponentiHardware.Name = "CTMenuStripAssetHardwareElencoComponentiHardware"
        Me.CTMenuStripAssetHardwareElencoComponentiHardware.Size = New System.Drawing.Size(177, 22)
        Me.CTMenuStripAssetHardwareElencoComponentiHardware.Text = "Elenco componenti"
        '
        'CTMenuStripAssetHardwareTrovaComponentiHardware
        '
        Me.CTMenuStripAssetHardwareTrovaComponentiHardware.Image = CType(resources.GetObject("CTMenuStripAssetHardwareTrovaComponentiHardware.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetHardwareTrovaComponentiHardware.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetHardwareTrovaComponentiHardware.Name = "CTMenuStripAssetHardwareTrovaComponentiHardware"
        Me.CTMenuStripAssetHardwareTrovaComponentiHardware.Size = New System.Drawing.Size(177, 22)
        Me.CTMenuStripAssetHardwareTrovaComponentiHardware.Text = "Trova componente"
        '
        'CTMenuStripAssetFiller6
        '
        Me.CTMenuStripAssetFiller6.Name = "CTMenuStripAssetFiller6"
        Me.CTMenuStripAssetFiller6.Size = New System.Drawing.Size(182, 6)
        '
        'CTMenuStripAssetAttività
        '
        Me.CTMenuStripAssetAttività.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetAttivitàAggiornaDatabase, Me.CTMenuStripAssetAttivitàAttivaDatabase})
        Me.CTMenuStripAssetAttività.Name = "CTMenuStripAssetAttività"
        Me.CTMenuStripAssetAttività.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetAttività.Text = "Attività"
        '
        'CTMenuStripAssetAttivitàAggiornaDatabase
        '
        Me.CTMenuStripAssetAttivitàAggiornaDatabase.Name = "CTMenuStripAssetAttivitàAggiornaDatabase"
        Me.CTMenuStripAssetAttivitàAggiornaDatabase.Size = New System.Drawing.Size(252, 22)
        Me.CTMenuStripAssetAttivitàAggiornaDatabase.Text = "Aggiornamento guidato database"
        '
        'CTMenuStripAssetAttivitàAttivaDatabase
        '
        Me.CTMenuStripAssetAttivitàAttivaDatabase.Name = "CTMenuStripAssetAttivitàAttivaDatabase"
        Me.CTMenuStripAssetAttivitàAttivaDatabase.Size = New System.Drawing.Size(252, 22)
        Me.CTMenuStripAssetAttivitàAttivaDatabase.Text = "Attivazione guidata database"
        '
        'CTMenuStripAssetFiller7
        '
        Me.CTMenuStripAssetFiller7.Name = "CTMenuStripAssetFiller7"
        Me.CTMenuStripAssetFiller7.Size = New System.Drawing.Size(182, 6)
        '
        'CTMenuStripAssetProprietà
        '
        Me.CTMenuStripAssetProprietà.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.CTMenuStripAssetProprietà.Image = CType(resources.GetObject("CTMenuStripAssetProprietà.Image"), System.Drawing.Image)
        Me.CTMenuStripAssetProprietà.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripAssetProprietà.Name = "CTMenuStripAssetProprietà"
        Me.CTMenuStripAssetProprietà.Size = New System.Drawing.Size(185, 22)
        Me.CTMenuStripAssetProprietà.Text = "Proprietà"
        '
        'ButtonDebug
        '
        Me.ButtonDebug.Location = New System.Drawing.Point(48, 224)
        Me.ButtonDebug.Name = "ButtonDebug"
        Me.ButtonDebug.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDebug.TabIndex = 2
        Me.ButtonDebug.Text = "Debug"
        Me.ButtonDebug.UseVisualStyleBackColor = True
        '
        'ButtonContaImmagini
        '
        Me.ButtonContaImmagini.Location = New System.Drawing.Point(16, 256)
        Me.ButtonContaImmagini.Name = "ButtonContaImmagini"
        Me.ButtonContaImmagini.Size = New System.Drawing.Size(112, 32)
        Me.ButtonContaImmagini.TabIndex = 3
        Me.ButtonContaImmagini.Text = "Conta immagini"
        Me.ButtonContaImmagini.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(24, 320)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBoxDebug
        '
        Me.GroupBoxDebug.Controls.Add(Me.TextBoxCodiceImmagine)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxImmagineSelezionata)
        Me.GroupBoxDebug.Controls.Add(Me.LabelNumeroImmagini)
        Me.GroupBoxDebug.Controls.Add(Me.ButtonDebug)
        Me.GroupBoxDebug.Controls.Add(Me.ButtonContaImmagini)
        Me.GroupBoxDebug.Controls.Add(Me.Button2)
        Me.GroupBoxDebug.Controls.Add(Me.TreeViewDebug)
        Me.GroupBoxDebug.Location = New System.Drawing.Point(200, 48)
        Me.GroupBoxDebug.Name = "GroupBoxDebug"
        Me.GroupBoxDebug.Size = New System.Drawing.Size(264, 400)
        Me.GroupBoxDebug.TabIndex = 1
        Me.GroupBoxDebug.TabStop = False
        Me.GroupBoxDebug.Visible = False
        '
        'TextBoxCodiceImmagine
        '
        Me.TextBoxCodiceImmagine.Location = New System.Drawing.Point(128, 224)
        Me.TextBoxCodiceImmagine.Name = "TextBoxCodiceImmagine"
        Me.TextBoxCodiceImmagine.Size = New System.Drawing.Size(72, 20)
        Me.TextBoxCodiceImmagine.TabIndex = 7
        '
        'PictureBoxImmagineSelezionata
        '
        Me.PictureBoxImmagineSelezionata.Location = New System.Drawing.Point(136, 280)
        Me.PictureBoxImmagineSelezionata.Name = "PictureBoxImmagineSelezionata"
        Me.PictureBoxImmagineSelezionata.Size = New System.Drawing.Size(32, 24)
        Me.PictureBoxImmagineSelezionata.TabIndex = 6
        Me.PictureBoxImmagineSelezionata.TabStop = False
        '
        'LabelNumeroImmagini
        '
        Me.LabelNumeroImmagini.AutoSize = True
        Me.LabelNumeroImmagini.Location = New System.Drawing.Point(136, 256)
        Me.LabelNumeroImmagini.Name = "LabelNumeroImmagini"
        Me.LabelNumeroImmagini.Size = New System.Drawing.Size(111, 13)
        Me.LabelNumeroImmagini.TabIndex = 5
        Me.LabelNumeroImmagini.Text = "LabelNumeroImmagini"
        '
        'TreeViewDebug
        '
        Me.TreeViewDebug.Location = New System.Drawing.Point(8, 16)
        Me.TreeViewDebug.Name = "TreeViewDebug"
        Me.TreeViewDebug.Size = New System.Drawing.Size(200, 200)
        Me.TreeViewDebug.TabIndex = 0
        '
        'Asset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Albero)
        Me.Controls.Add(Me.GroupBoxDebug)
        Me.Name = "Asset"
        Me.Size = New System.Drawing.Size(456, 530)
        Me.CTMenuStripAsset.ResumeLayout(False)
        Me.GroupBoxDebug.ResumeLayout(False)
        Me.GroupBoxDebug.PerformLayout()
        CType(Me.PictureBoxImmagineSelezionata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
