Partial Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModificaChiamata302))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ContextMenuGridServiziAccessori = New System.Windows.Forms.ContextMenu()
        Me.ContextMenuGridServiziElimina = New System.Windows.Forms.MenuItem()
        Me.LabelUrgenza = New System.Windows.Forms.Label()
        Me.LabelChiamataMadre = New System.Windows.Forms.Label()
        Me.LabelStatoChiamata1 = New System.Windows.Forms.Label()
        Me.LabelScadenzaChiusura1 = New System.Windows.Forms.Label()
        Me.LabelScadenzaRisposta1 = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata1 = New System.Windows.Forms.Label()
        Me.LabelOrganizzazione1 = New System.Windows.Forms.Label()
        Me.LabelChiusuraScaduta = New System.Windows.Forms.Label()
        Me.LabelStatoChiamata2 = New System.Windows.Forms.Label()
        Me.LabelRispostaScaduta = New System.Windows.Forms.Label()
        Me.LabelGaranzia = New System.Windows.Forms.Label()
        Me.LabelScadenzaChiusura2 = New System.Windows.Forms.Label()
        Me.LabelScadenzaRisposta2 = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata2 = New System.Windows.Forms.Label()
        Me.LabelOrganizzazione2 = New System.Windows.Forms.Label()
        Me.TabControlChiamata = New System.Windows.Forms.TabControl()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.ButtonProprietàPostazione = New System.Windows.Forms.Button()
        Me.LabelComandiOggetto = New System.Windows.Forms.Label()
        Me.ButtonScaricaOggetto = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonSpostaOggetto = New System.Windows.Forms.Button()
        Me.ButtonInviaEMail = New System.Windows.Forms.Button()
        Me.TextBoxEMailContatto = New System.Windows.Forms.TextBox()
        Me.LabelEMailContatto = New System.Windows.Forms.Label()
        Me.ButtonModificaHardware = New System.Windows.Forms.Button()
        Me.ButtonProprietàOggetto = New System.Windows.Forms.Button()
        Me.Albero = New System.Windows.Forms.TreeView()
        Me.TextBoxTelefonoContatto = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoContatto = New System.Windows.Forms.Label()
        Me.TextBoxNomeContatto = New System.Windows.Forms.TextBox()
        Me.LabelNomeContatto = New System.Windows.Forms.Label()
        Me.TabPageGuasto = New System.Windows.Forms.TabPage()
        Me.ImageComboTipiGuasto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelOperatoreApertura1 = New System.Windows.Forms.Label()
        Me.LabelDataApertura1 = New System.Windows.Forms.Label()
        Me.LabelOperatoreApertura2 = New System.Windows.Forms.Label()
        Me.LabelDataApertura2 = New System.Windows.Forms.Label()
        Me.TextBoxNoteGuasto = New System.Windows.Forms.TextBox()
        Me.LabelGuasto = New System.Windows.Forms.Label()
        Me.LabelNoteGuasto = New System.Windows.Forms.Label()
        Me.TabPageOperatore = New System.Windows.Forms.TabPage()
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelOperatoreAssegnato2 = New System.Windows.Forms.Label()
        Me.LabelOperatoreAssegnazione1 = New System.Windows.Forms.Label()
        Me.LabelDataAssegnazione1 = New System.Windows.Forms.Label()
        Me.LabelOperatoreAssegnazione2 = New System.Windows.Forms.Label()
        Me.LabelDataAssegnazione2 = New System.Windows.Forms.Label()
        Me.ButtonAssegnaChiamata = New System.Windows.Forms.Button()
        Me.LabelOperatoreAssegnato1 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOperatoreAssegnato = New System.Windows.Forms.Label()
        Me.LabelGruppoSupporto = New System.Windows.Forms.Label()
        Me.TabPageServiziAccessori = New System.Windows.Forms.TabPage()
        Me.GridServiziAccessori = New System.Windows.Forms.DataGridView()
        Me.ButtonAggiungiServizio = New System.Windows.Forms.Button()
        Me.LabelServizioAccessorio = New System.Windows.Forms.Label()
        Me.ImageComboServiziAccessori = New LanleRix.ImageControls.ImageComboBox()
        Me.TabPageFlag = New System.Windows.Forms.TabPage()
        Me.ImageComboTipiFlag3 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiFlag2 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiFlag1 = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelFlag3 = New System.Windows.Forms.Label()
        Me.LabelFlag2 = New System.Windows.Forms.Label()
        Me.TextBoxNoteFlag1 = New System.Windows.Forms.TextBox()
        Me.LabelFlag1 = New System.Windows.Forms.Label()
        Me.TextBoxNoteFlag3 = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteFlag2 = New System.Windows.Forms.TextBox()
        Me.TabPageSospensione = New System.Windows.Forms.TabPage()
        Me.TextBoxNoteSospensione = New System.Windows.Forms.TextBox()
        Me.ButtonRiattivaChiamata = New System.Windows.Forms.Button()
        Me.ButtonSospendiChiamata = New System.Windows.Forms.Button()
        Me.LabelOperatoreSospensione1 = New System.Windows.Forms.Label()
        Me.LabelDataSospensione1 = New System.Windows.Forms.Label()
        Me.LabelOperatoreSospensione2 = New System.Windows.Forms.Label()
        Me.LabelDataSospensione2 = New System.Windows.Forms.Label()
        Me.LabelSospensione = New System.Windows.Forms.Label()
        Me.LabelNoteSospensione1 = New System.Windows.Forms.Label()
        Me.ImageComboTipiSospensione = New LanleRix.ImageControls.ImageComboBox()
        Me.TabPageChiusura = New System.Windows.Forms.TabPage()
        Me.TextBoxNoteRiparazione = New System.Windows.Forms.TextBox()
        Me.ButtonChiudiChiamata = New System.Windows.Forms.Button()
        Me.LabelOperatoreChiusura1 = New System.Windows.Forms.Label()
        Me.LabelDataChiusura1 = New System.Windows.Forms.Label()
        Me.LabelOperatoreChiusura2 = New System.Windows.Forms.Label()
        Me.LabelDataChiusura2 = New System.Windows.Forms.Label()
        Me.LabelRiparazione = New System.Windows.Forms.Label()
        Me.LabelNoteRiparazione1 = New System.Windows.Forms.Label()
        Me.ImageComboTipiRiparazione = New LanleRix.ImageControls.ImageComboBox()
        Me.TabPageSLA = New System.Windows.Forms.TabPage()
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
        Me.LabelTipoCopertura = New System.Windows.Forms.Label()
        Me.LabelTipoPriorità = New System.Windows.Forms.Label()
        Me.LabelContratto = New System.Windows.Forms.Label()
        Me.TabPageDocumenti = New System.Windows.Forms.TabPage()
        Me.ButtonEliminaDocumentoDaChiamata = New System.Windows.Forms.Button()
        Me.ButtonAggiungiDocumentoAChiamata = New System.Windows.Forms.Button()
        Me.LabelDocumentiChiamata = New System.Windows.Forms.Label()
        Me.LabelOperatoreUltimaModifica1 = New System.Windows.Forms.Label()
        Me.LabelDataUltimaModifica1 = New System.Windows.Forms.Label()
        Me.LabelOperatoreUltimaModifica2 = New System.Windows.Forms.Label()
        Me.LabelDataUltimaModifica2 = New System.Windows.Forms.Label()
        Me.ElencoDocumentiChiamata = New LanleRix.Forms.ElencoDocumenti()
        Me.TabPageWorkInfo = New System.Windows.Forms.TabPage()
        Me.ButtonProprietàWorkInfo = New System.Windows.Forms.Button()
        Me.ButtonEliminaWorkInfo = New System.Windows.Forms.Button()
        Me.ButtonAggiungiWorkInfo = New System.Windows.Forms.Button()
        Me.LabelWorkInfo = New System.Windows.Forms.Label()
        Me.ElencoWorkInfoChiamata302 = New LanleRix.Forms.ElencoWorkInfo302()
        Me.TabPageGenealogia = New System.Windows.Forms.TabPage()
        Me.ButtonApriChiamataFiglia = New System.Windows.Forms.Button()
        Me.AlberoGenealogico = New System.Windows.Forms.TreeView()
        Me.PanelProgressBar = New System.Windows.Forms.Panel()
        Me.ProgressBarCaricamentoControlli = New System.Windows.Forms.ProgressBar()
        Me.TabControlChiamata.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageGuasto.SuspendLayout()
        Me.TabPageOperatore.SuspendLayout()
        Me.TabPageServiziAccessori.SuspendLayout()
        CType(Me.GridServiziAccessori, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageFlag.SuspendLayout()
        Me.TabPageSospensione.SuspendLayout()
        Me.TabPageChiusura.SuspendLayout()
        Me.TabPageSLA.SuspendLayout()
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageDocumenti.SuspendLayout()
        Me.TabPageWorkInfo.SuspendLayout()
        Me.TabPageGenealogia.SuspendLayout()
        Me.PanelProgressBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuGridServiziAccessori
        '
        Me.ContextMenuGridServiziAccessori.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ContextMenuGridServiziElimina})
        '
        'ContextMenuGridServiziElimina
        '
        Me.ContextMenuGridServiziElimina.Index = 0
        resources.ApplyResources(Me.ContextMenuGridServiziElimina, "ContextMenuGridServiziElimina")
        '
        'LabelUrgenza
        '
        Me.LabelUrgenza.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.LabelUrgenza, "LabelUrgenza")
        Me.LabelUrgenza.ForeColor = System.Drawing.Color.Yellow
        Me.LabelUrgenza.Name = "LabelUrgenza"
        '
        'LabelChiamataMadre
        '
        Me.LabelChiamataMadre.BackColor = System.Drawing.SystemColors.Window
        Me.LabelChiamataMadre.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelChiamataMadre, "LabelChiamataMadre")
        Me.LabelChiamataMadre.ForeColor = System.Drawing.Color.Red
        Me.LabelChiamataMadre.Name = "LabelChiamataMadre"
        '
        'LabelStatoChiamata1
        '
        Me.LabelStatoChiamata1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelStatoChiamata1, "LabelStatoChiamata1")
        Me.LabelStatoChiamata1.Name = "LabelStatoChiamata1"
        '
        'LabelScadenzaChiusura1
        '
        Me.LabelScadenzaChiusura1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelScadenzaChiusura1, "LabelScadenzaChiusura1")
        Me.LabelScadenzaChiusura1.Name = "LabelScadenzaChiusura1"
        '
        'LabelScadenzaRisposta1
        '
        Me.LabelScadenzaRisposta1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelScadenzaRisposta1, "LabelScadenzaRisposta1")
        Me.LabelScadenzaRisposta1.Name = "LabelScadenzaRisposta1"
        '
        'LabelNumeroChiamata1
        '
        Me.LabelNumeroChiamata1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroChiamata1, "LabelNumeroChiamata1")
        Me.LabelNumeroChiamata1.Name = "LabelNumeroChiamata1"
        '
        'LabelOrganizzazione1
        '
        Me.LabelOrganizzazione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOrganizzazione1, "LabelOrganizzazione1")
        Me.LabelOrganizzazione1.Name = "LabelOrganizzazione1"
        '
        'LabelChiusuraScaduta
        '
        Me.LabelChiusuraScaduta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelChiusuraScaduta, "LabelChiusuraScaduta")
        Me.LabelChiusuraScaduta.Name = "LabelChiusuraScaduta"
        '
        'LabelStatoChiamata2
        '
        Me.LabelStatoChiamata2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelStatoChiamata2, "LabelStatoChiamata2")
        Me.LabelStatoChiamata2.Name = "LabelStatoChiamata2"
        '
        'LabelRispostaScaduta
        '
        Me.LabelRispostaScaduta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelRispostaScaduta, "LabelRispostaScaduta")
        Me.LabelRispostaScaduta.Name = "LabelRispostaScaduta"
        '
        'LabelGaranzia
        '
        Me.LabelGaranzia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelGaranzia, "LabelGaranzia")
        Me.LabelGaranzia.Name = "LabelGaranzia"
        '
        'LabelScadenzaChiusura2
        '
        Me.LabelScadenzaChiusura2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelScadenzaChiusura2, "LabelScadenzaChiusura2")
        Me.LabelScadenzaChiusura2.ForeColor = System.Drawing.Color.Red
        Me.LabelScadenzaChiusura2.Name = "LabelScadenzaChiusura2"
        '
        'LabelScadenzaRisposta2
        '
        Me.LabelScadenzaRisposta2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelScadenzaRisposta2, "LabelScadenzaRisposta2")
        Me.LabelScadenzaRisposta2.ForeColor = System.Drawing.Color.Blue
        Me.LabelScadenzaRisposta2.Name = "LabelScadenzaRisposta2"
        '
        'LabelNumeroChiamata2
        '
        Me.LabelNumeroChiamata2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelNumeroChiamata2, "LabelNumeroChiamata2")
        Me.LabelNumeroChiamata2.Name = "LabelNumeroChiamata2"
        '
        'LabelOrganizzazione2
        '
        Me.LabelOrganizzazione2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelOrganizzazione2, "LabelOrganizzazione2")
        Me.LabelOrganizzazione2.Name = "LabelOrganizzazione2"
        '
        'TabControlChiamata
        '
        Me.TabControlChiamata.Controls.Add(Me.TabPageGenerale)
        Me.TabControlChiamata.Controls.Add(Me.TabPageGuasto)
        Me.TabControlChiamata.Controls.Add(Me.TabPageOperatore)
        Me.TabControlChiamata.Controls.Add(Me.TabPageServiziAccessori)
        Me.TabControlChiamata.Controls.Add(Me.TabPageFlag)
        Me.TabControlChiamata.Controls.Add(Me.TabPageSospensione)
        Me.TabControlChiamata.Controls.Add(Me.TabPageChiusura)
        Me.TabControlChiamata.Controls.Add(Me.TabPageSLA)
        Me.TabControlChiamata.Controls.Add(Me.TabPageDocumenti)
        Me.TabControlChiamata.Controls.Add(Me.TabPageWorkInfo)
        Me.TabControlChiamata.Controls.Add(Me.TabPageGenealogia)
        resources.ApplyResources(Me.TabControlChiamata, "TabControlChiamata")
        Me.TabControlChiamata.Name = "TabControlChiamata"
        Me.TabControlChiamata.SelectedIndex = 0
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.Controls.Add(Me.ButtonProprietàPostazione)
        Me.TabPageGenerale.Controls.Add(Me.LabelComandiOggetto)
        Me.TabPageGenerale.Controls.Add(Me.ButtonScaricaOggetto)
        Me.TabPageGenerale.Controls.Add(Me.ButtonSpostaOggetto)
        Me.TabPageGenerale.Controls.Add(Me.ButtonInviaEMail)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxEMailContatto)
        Me.TabPageGenerale.Controls.Add(Me.LabelEMailContatto)
        Me.TabPageGenerale.Controls.Add(Me.ButtonModificaHardware)
        Me.TabPageGenerale.Controls.Add(Me.ButtonProprietàOggetto)
        Me.TabPageGenerale.Controls.Add(Me.Albero)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefonoContatto)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefonoContatto)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxNomeContatto)
        Me.TabPageGenerale.Controls.Add(Me.LabelNomeContatto)
        resources.ApplyResources(Me.TabPageGenerale, "TabPageGenerale")
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.UseVisualStyleBackColor = True
        '
        'ButtonProprietàPostazione
        '
        resources.ApplyResources(Me.ButtonProprietàPostazione, "ButtonProprietàPostazione")
        Me.ButtonProprietàPostazione.Name = "ButtonProprietàPostazione"
        '
        'LabelComandiOggetto
        '
        Me.LabelComandiOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelComandiOggetto, "LabelComandiOggetto")
        Me.LabelComandiOggetto.Name = "LabelComandiOggetto"
        '
        'ButtonScaricaOggetto
        '
        resources.ApplyResources(Me.ButtonScaricaOggetto, "ButtonScaricaOggetto")
        Me.ButtonScaricaOggetto.ImageList = Me.ImageListBottoni
        Me.ButtonScaricaOggetto.Name = "ButtonScaricaOggetto"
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
        Me.ImageListBottoni.Images.SetKeyName(5, "AggiungiWorkInfo")
        Me.ImageListBottoni.Images.SetKeyName(6, "eMail")
        '
        'ButtonSpostaOggetto
        '
        resources.ApplyResources(Me.ButtonSpostaOggetto, "ButtonSpostaOggetto")
        Me.ButtonSpostaOggetto.ImageList = Me.ImageListBottoni
        Me.ButtonSpostaOggetto.Name = "ButtonSpostaOggetto"
        '
        'ButtonInviaEMail
        '
        resources.ApplyResources(Me.ButtonInviaEMail, "ButtonInviaEMail")
        Me.ButtonInviaEMail.ImageList = Me.ImageListBottoni
        Me.ButtonInviaEMail.Name = "ButtonInviaEMail"
        '
        'TextBoxEMailContatto
        '
        resources.ApplyResources(Me.TextBoxEMailContatto, "TextBoxEMailContatto")
        Me.TextBoxEMailContatto.Name = "TextBoxEMailContatto"
        '
        'LabelEMailContatto
        '
        Me.LabelEMailContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelEMailContatto, "LabelEMailContatto")
        Me.LabelEMailContatto.Name = "LabelEMailContatto"
        '
        'ButtonModificaHardware
        '
        resources.ApplyResources(Me.ButtonModificaHardware, "ButtonModificaHardware")
        Me.ButtonModificaHardware.Name = "ButtonModificaHardware"
        '
        'ButtonProprietàOggetto
        '
        resources.ApplyResources(Me.ButtonProprietàOggetto, "ButtonProprietàOggetto")
        Me.ButtonProprietàOggetto.ImageList = Me.ImageListBottoni
        Me.ButtonProprietàOggetto.Name = "ButtonProprietàOggetto"
        '
        'Albero
        '
        resources.ApplyResources(Me.Albero, "Albero")
        Me.Albero.Name = "Albero"
        Me.Albero.ShowRootLines = False
        '
        'TextBoxTelefonoContatto
        '
        resources.ApplyResources(Me.TextBoxTelefonoContatto, "TextBoxTelefonoContatto")
        Me.TextBoxTelefonoContatto.Name = "TextBoxTelefonoContatto"
        '
        'LabelTelefonoContatto
        '
        Me.LabelTelefonoContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoContatto, "LabelTelefonoContatto")
        Me.LabelTelefonoContatto.Name = "LabelTelefonoContatto"
        '
        'TextBoxNomeContatto
        '
        resources.ApplyResources(Me.TextBoxNomeContatto, "TextBoxNomeContatto")
        Me.TextBoxNomeContatto.Name = "TextBoxNomeContatto"
        '
        'LabelNomeContatto
        '
        Me.LabelNomeContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeContatto, "LabelNomeContatto")
        Me.LabelNomeContatto.Name = "LabelNomeContatto"
        '
        'TabPageGuasto
        '
        Me.TabPageGuasto.Controls.Add(Me.ImageComboTipiGuasto)
        Me.TabPageGuasto.Controls.Add(Me.LabelOperatoreApertura1)
        Me.TabPageGuasto.Controls.Add(Me.LabelDataApertura1)
        Me.TabPageGuasto.Controls.Add(Me.LabelOperatoreApertura2)
        Me.TabPageGuasto.Controls.Add(Me.LabelDataApertura2)
        Me.TabPageGuasto.Controls.Add(Me.TextBoxNoteGuasto)
        Me.TabPageGuasto.Controls.Add(Me.LabelGuasto)
        Me.TabPageGuasto.Controls.Add(Me.LabelNoteGuasto)
        resources.ApplyResources(Me.TabPageGuasto, "TabPageGuasto")
        Me.TabPageGuasto.Name = "TabPageGuasto"
        Me.TabPageGuasto.UseVisualStyleBackColor = True
        '
        'ImageComboTipiGuasto
        '
        resources.ApplyResources(Me.ImageComboTipiGuasto, "ImageComboTipiGuasto")
        Me.ImageComboTipiGuasto.Name = "ImageComboTipiGuasto"
        Me.ImageComboTipiGuasto.SelectedIndex = -1
        '
        'LabelOperatoreApertura1
        '
        Me.LabelOperatoreApertura1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOperatoreApertura1, "LabelOperatoreApertura1")
        Me.LabelOperatoreApertura1.Name = "LabelOperatoreApertura1"
        '
        'LabelDataApertura1
        '
        Me.LabelDataApertura1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataApertura1, "LabelDataApertura1")
        Me.LabelDataApertura1.Name = "LabelDataApertura1"
        '
        'LabelOperatoreApertura2
        '
        Me.LabelOperatoreApertura2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelOperatoreApertura2, "LabelOperatoreApertura2")
        Me.LabelOperatoreApertura2.Name = "LabelOperatoreApertura2"
        '
        'LabelDataApertura2
        '
        Me.LabelDataApertura2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataApertura2, "LabelDataApertura2")
        Me.LabelDataApertura2.Name = "LabelDataApertura2"
        '
        'TextBoxNoteGuasto
        '
        resources.ApplyResources(Me.TextBoxNoteGuasto, "TextBoxNoteGuasto")
        Me.TextBoxNoteGuasto.Name = "TextBoxNoteGuasto"
        '
        'LabelGuasto
        '
        Me.LabelGuasto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelGuasto, "LabelGuasto")
        Me.LabelGuasto.Name = "LabelGuasto"
        '
        'LabelNoteGuasto
        '
        Me.LabelNoteGuasto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteGuasto, "LabelNoteGuasto")
        Me.LabelNoteGuasto.Name = "LabelNoteGuasto"
        '
        'TabPageOperatore
        '
        Me.TabPageOperatore.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.TabPageOperatore.Controls.Add(Me.LabelOperatoreAssegnato2)
        Me.TabPageOperatore.Controls.Add(Me.LabelOperatoreAssegnazione1)
        Me.TabPageOperatore.Controls.Add(Me.LabelDataAssegnazione1)
        Me.TabPageOperatore.Controls.Add(Me.LabelOperatoreAssegnazione2)
        Me.TabPageOperatore.Controls.Add(Me.LabelDataAssegnazione2)
        Me.TabPageOperatore.Controls.Add(Me.ButtonAssegnaChiamata)
        Me.TabPageOperatore.Controls.Add(Me.LabelOperatoreAssegnato1)
        Me.TabPageOperatore.Controls.Add(Me.LabelDescrizioneOperatoreAssegnato)
        Me.TabPageOperatore.Controls.Add(Me.LabelGruppoSupporto)
        resources.ApplyResources(Me.TabPageOperatore, "TabPageOperatore")
        Me.TabPageOperatore.Name = "TabPageOperatore"
        Me.TabPageOperatore.UseVisualStyleBackColor = True
        '
        'ImageComboGruppiSupporto
        '
        resources.ApplyResources(Me.ImageComboGruppiSupporto, "ImageComboGruppiSupporto")
        Me.ImageComboGruppiSupporto.Name = "ImageComboGruppiSupporto"
        Me.ImageComboGruppiSupporto.SelectedIndex = -1
        '
        'LabelOperatoreAssegnato2
        '
        Me.LabelOperatoreAssegnato2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelOperatoreAssegnato2, "LabelOperatoreAssegnato2")
        Me.LabelOperatoreAssegnato2.Name = "LabelOperatoreAssegnato2"
        '
        'LabelOperatoreAssegnazione1
        '
        Me.LabelOperatoreAssegnazione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOperatoreAssegnazione1, "LabelOperatoreAssegnazione1")
        Me.LabelOperatoreAssegnazione1.Name = "LabelOperatoreAssegnazione1"
        '
        'LabelDataAssegnazione1
        '
        Me.LabelDataAssegnazione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataAssegnazione1, "LabelDataAssegnazione1")
        Me.LabelDataAssegnazione1.Name = "LabelDataAssegnazione1"
        '
        'LabelOperatoreAssegnazione2
        '
        Me.LabelOperatoreAssegnazione2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelOperatoreAssegnazione2, "LabelOperatoreAssegnazione2")
        Me.LabelOperatoreAssegnazione2.Name = "LabelOperatoreAssegnazione2"
        '
        'LabelDataAssegnazione2
        '
        Me.LabelDataAssegnazione2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataAssegnazione2, "LabelDataAssegnazione2")
        Me.LabelDataAssegnazione2.Name = "LabelDataAssegnazione2"
        '
        'ButtonAssegnaChiamata
        '
        resources.ApplyResources(Me.ButtonAssegnaChiamata, "ButtonAssegnaChiamata")
        Me.ButtonAssegnaChiamata.Name = "ButtonAssegnaChiamata"
        '
        'LabelOperatoreAssegnato1
        '
        Me.LabelOperatoreAssegnato1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOperatoreAssegnato1, "LabelOperatoreAssegnato1")
        Me.LabelOperatoreAssegnato1.Name = "LabelOperatoreAssegnato1"
        '
        'LabelDescrizioneOperatoreAssegnato
        '
        Me.LabelDescrizioneOperatoreAssegnato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDescrizioneOperatoreAssegnato, "LabelDescrizioneOperatoreAssegnato")
        Me.LabelDescrizioneOperatoreAssegnato.Name = "LabelDescrizioneOperatoreAssegnato"
        '
        'LabelGruppoSupporto
        '
        Me.LabelGruppoSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelGruppoSupporto, "LabelGruppoSupporto")
        Me.LabelGruppoSupporto.Name = "LabelGruppoSupporto"
        '
        'TabPageServiziAccessori
        '
        Me.TabPageServiziAccessori.Controls.Add(Me.GridServiziAccessori)
        Me.TabPageServiziAccessori.Controls.Add(Me.ButtonAggiungiServizio)
        Me.TabPageServiziAccessori.Controls.Add(Me.LabelServizioAccessorio)
        Me.TabPageServiziAccessori.Controls.Add(Me.ImageComboServiziAccessori)
        resources.ApplyResources(Me.TabPageServiziAccessori, "TabPageServiziAccessori")
        Me.TabPageServiziAccessori.Name = "TabPageServiziAccessori"
        Me.TabPageServiziAccessori.UseVisualStyleBackColor = True
        '
        'GridServiziAccessori
        '
        Me.GridServiziAccessori.AllowUserToAddRows = False
        Me.GridServiziAccessori.AllowUserToDeleteRows = False
        Me.GridServiziAccessori.AllowUserToResizeRows = False
        Me.GridServiziAccessori.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridServiziAccessori.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GridServiziAccessori.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GridServiziAccessori.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.GridServiziAccessori, "GridServiziAccessori")
        Me.GridServiziAccessori.MultiSelect = False
        Me.GridServiziAccessori.Name = "GridServiziAccessori"
        Me.GridServiziAccessori.RowHeadersVisible = False
        Me.GridServiziAccessori.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GridServiziAccessori.RowTemplate.Height = 17
        Me.GridServiziAccessori.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'ButtonAggiungiServizio
        '
        resources.ApplyResources(Me.ButtonAggiungiServizio, "ButtonAggiungiServizio")
        Me.ButtonAggiungiServizio.Name = "ButtonAggiungiServizio"
        '
        'LabelServizioAccessorio
        '
        Me.LabelServizioAccessorio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelServizioAccessorio, "LabelServizioAccessorio")
        Me.LabelServizioAccessorio.Name = "LabelServizioAccessorio"
        '
        'ImageComboServiziAccessori
        '
        resources.ApplyResources(Me.ImageComboServiziAccessori, "ImageComboServiziAccessori")
        Me.ImageComboServiziAccessori.Name = "ImageComboServiziAccessori"
        Me.ImageComboServiziAccessori.SelectedIndex = -1
        '
        'TabPageFlag
        '
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag3)
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag2)
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag1)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag3)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag2)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag1)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag1)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag3)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag2)
        resources.ApplyResources(Me.TabPageFlag, "TabPageFlag")
        Me.TabPageFlag.Name = "TabPageFlag"
        Me.TabPageFlag.UseVisualStyleBackColor = True
        '
        'ImageComboTipiFlag3
        '
        resources.ApplyResources(Me.ImageComboTipiFlag3, "ImageComboTipiFlag3")
        Me.ImageComboTipiFlag3.Name = "ImageComboTipiFlag3"
        Me.ImageComboTipiFlag3.SelectedIndex = -1
        '
        'ImageComboTipiFlag2
        '
        resources.ApplyResources(Me.ImageComboTipiFlag2, "ImageComboTipiFlag2")
        Me.ImageComboTipiFlag2.Name = "ImageComboTipiFlag2"
        Me.ImageComboTipiFlag2.SelectedIndex = -1
        '
        'ImageComboTipiFlag1
        '
        resources.ApplyResources(Me.ImageComboTipiFlag1, "ImageComboTipiFlag1")
        Me.ImageComboTipiFlag1.Name = "ImageComboTipiFlag1"
        Me.ImageComboTipiFlag1.SelectedIndex = -1
        '
        'LabelFlag3
        '
        Me.LabelFlag3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag3, "LabelFlag3")
        Me.LabelFlag3.Name = "LabelFlag3"
        '
        'LabelFlag2
        '
        Me.LabelFlag2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag2, "LabelFlag2")
        Me.LabelFlag2.Name = "LabelFlag2"
        '
        'TextBoxNoteFlag1
        '
        resources.ApplyResources(Me.TextBoxNoteFlag1, "TextBoxNoteFlag1")
        Me.TextBoxNoteFlag1.Name = "TextBoxNoteFlag1"
        '
        'LabelFlag1
        '
        Me.LabelFlag1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag1, "LabelFlag1")
        Me.LabelFlag1.Name = "LabelFlag1"
        '
        'TextBoxNoteFlag3
        '
        resources.ApplyResources(Me.TextBoxNoteFlag3, "TextBoxNoteFlag3")
        Me.TextBoxNoteFlag3.Name = "TextBoxNoteFlag3"
        '
        'TextBoxNoteFlag2
        '
        resources.ApplyResources(Me.TextBoxNoteFlag2, "TextBoxNoteFlag2")
        Me.TextBoxNoteFlag2.Name = "TextBoxNoteFlag2"
        '
        'TabPageSospensione
        '
        Me.TabPageSospensione.Controls.Add(Me.TextBoxNoteSospensione)
        Me.TabPageSospensione.Controls.Add(Me.ButtonRiattivaChiamata)
        Me.TabPageSospensione.Controls.Add(Me.ButtonSospendiChiamata)
        Me.TabPageSospensione.Controls.Add(Me.LabelOperatoreSospensione1)
        Me.TabPageSospensione.Controls.Add(Me.LabelDataSospensione1)
        Me.TabPageSospensione.Controls.Add(Me.LabelOperatoreSospensione2)
        Me.TabPageSospensione.Controls.Add(Me.LabelDataSospensione2)
        Me.TabPageSospensione.Controls.Add(Me.LabelSospensione)
        Me.TabPageSospensione.Controls.Add(Me.LabelNoteSospensione1)
        Me.TabPageSospensione.Controls.Add(Me.ImageComboTipiSospensione)
        resources.ApplyResources(Me.TabPageSospensione, "TabPageSospensione")
        Me.TabPageSospensione.Name = "TabPageSospensione"
        Me.TabPageSospensione.UseVisualStyleBackColor = True
        '
        'TextBoxNoteSospensione
        '
        resources.ApplyResources(Me.TextBoxNoteSospensione, "TextBoxNoteSospensione")
        Me.TextBoxNoteSospensione.Name = "TextBoxNoteSospensione"
        Me.TextBoxNoteSospensione.ReadOnly = True
        '
        'ButtonRiattivaChiamata
        '
        resources.ApplyResources(Me.ButtonRiattivaChiamata, "ButtonRiattivaChiamata")
        Me.ButtonRiattivaChiamata.Name = "ButtonRiattivaChiamata"
        '
        'ButtonSospendiChiamata
        '
        resources.ApplyResources(Me.ButtonSospendiChiamata, "ButtonSospendiChiamata")
        Me.ButtonSospendiChiamata.Name = "ButtonSospendiChiamata"
        '
        'LabelOperatoreSospensione1
        '
        Me.LabelOperatoreSospensione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOperatoreSospensione1, "LabelOperatoreSospensione1")
        Me.LabelOperatoreSospensione1.Name = "LabelOperatoreSospensione1"
        '
        'LabelDataSospensione1
        '
        Me.LabelDataSospensione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataSospensione1, "LabelDataSospensione1")
        Me.LabelDataSospensione1.Name = "LabelDataSospensione1"
        '
        'LabelOperatoreSospensione2
        '
        Me.LabelOperatoreSospensione2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelOperatoreSospensione2, "LabelOperatoreSospensione2")
        Me.LabelOperatoreSospensione2.Name = "LabelOperatoreSospensione2"
        '
        'LabelDataSospensione2
        '
        Me.LabelDataSospensione2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataSospensione2, "LabelDataSospensione2")
        Me.LabelDataSospensione2.Name = "LabelDataSospensione2"
        '
        'LabelSospensione
        '
        Me.LabelSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSospensione, "LabelSospensione")
        Me.LabelSospensione.Name = "LabelSospensione"
        '
        'LabelNoteSospensione1
        '
        Me.LabelNoteSospensione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteSospensione1, "LabelNoteSospensione1")
        Me.LabelNoteSospensione1.Name = "LabelNoteSospensione1"
        '
        'ImageComboTipiSospensione
        '
        resources.ApplyResources(Me.ImageComboTipiSospensione, "ImageComboTipiSospensione")
        Me.ImageComboTipiSospensione.Name = "ImageComboTipiSospensione"
        Me.ImageComboTipiSospensione.SelectedIndex = -1
        '
        'TabPageChiusura
        '
        Me.TabPageChiusura.Controls.Add(Me.TextBoxNoteRiparazione)
        Me.TabPageChiusura.Controls.Add(Me.ButtonChiudiChiamata)
        Me.TabPageChiusura.Controls.Add(Me.LabelOperatoreChiusura1)
        Me.TabPageChiusura.Controls.Add(Me.LabelDataChiusura1)
        Me.TabPageChiusura.Controls.Add(Me.LabelOperatoreChiusura2)
        Me.TabPageChiusura.Controls.Add(Me.LabelDataChiusura2)
        Me.TabPageChiusura.Controls.Add(Me.LabelRiparazione)
        Me.TabPageChiusura.Controls.Add(Me.LabelNoteRiparazione1)
        Me.TabPageChiusura.Controls.Add(Me.ImageComboTipiRiparazione)
        resources.ApplyResources(Me.TabPageChiusura, "TabPageChiusura")
        Me.TabPageChiusura.Name = "TabPageChiusura"
        Me.TabPageChiusura.UseVisualStyleBackColor = True
        '
        'TextBoxNoteRiparazione
        '
        resources.ApplyResources(Me.TextBoxNoteRiparazione, "TextBoxNoteRiparazione")
        Me.TextBoxNoteRiparazione.Name = "TextBoxNoteRiparazione"
        Me.TextBoxNoteRiparazione.ReadOnly = True
        '
        'ButtonChiudiChiamata
        '
        resources.ApplyResources(Me.ButtonChiudiChiamata, "ButtonChiudiChiamata")
        Me.ButtonChiudiChiamata.Name = "ButtonChiudiChiamata"
        '
        'LabelOperatoreChiusura1
        '
        Me.LabelOperatoreChiusura1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOperatoreChiusura1, "LabelOperatoreChiusura1")
        Me.LabelOperatoreChiusura1.Name = "LabelOperatoreChiusura1"
        '
        'LabelDataChiusura1
        '
        Me.LabelDataChiusura1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataChiusura1, "LabelDataChiusura1")
        Me.LabelDataChiusura1.Name = "LabelDataChiusura1"
        '
        'LabelOperatoreChiusura2
        '
        Me.LabelOperatoreChiusura2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelOperatoreChiusura2, "LabelOperatoreChiusura2")
        Me.LabelOperatoreChiusura2.Name = "LabelOperatoreChiusura2"
        '
        'LabelDataChiusura2
        '
        Me.LabelDataChiusura2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataChiusura2, "LabelDataChiusura2")
        Me.LabelDataChiusura2.Name = "LabelDataChiusura2"
        '
        'LabelRiparazione
        '
        Me.LabelRiparazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelRiparazione, "LabelRiparazione")
        Me.LabelRiparazione.Name = "LabelRiparazione"
        '
        'LabelNoteRiparazione1
        '
        Me.LabelNoteRiparazione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteRiparazione1, "LabelNoteRiparazione1")
        Me.LabelNoteRiparazione1.Name = "LabelNoteRiparazione1"
        '
        'ImageComboTipiRiparazione
        '
        resources.ApplyResources(Me.ImageComboTipiRiparazione, "ImageComboTipiRiparazione")
        Me.ImageComboTipiRiparazione.Name = "ImageComboTipiRiparazione"
        Me.ImageComboTipiRiparazione.SelectedIndex = -1
        '
        'TabPageSLA
        '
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
        Me.TabPageSLA.Controls.Add(Me.LabelTipoCopertura)
        Me.TabPageSLA.Controls.Add(Me.LabelTipoPriorità)
        Me.TabPageSLA.Controls.Add(Me.LabelContratto)
        resources.ApplyResources(Me.TabPageSLA, "TabPageSLA")
        Me.TabPageSLA.Name = "TabPageSLA"
        Me.TabPageSLA.UseVisualStyleBackColor = True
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
        'LabelTipoCopertura
        '
        Me.LabelTipoCopertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoCopertura, "LabelTipoCopertura")
        Me.LabelTipoCopertura.Name = "LabelTipoCopertura"
        '
        'LabelTipoPriorità
        '
        Me.LabelTipoPriorità.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoPriorità, "LabelTipoPriorità")
        Me.LabelTipoPriorità.Name = "LabelTipoPriorità"
        '
        'LabelContratto
        '
        Me.LabelContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelContratto, "LabelContratto")
        Me.LabelContratto.Name = "LabelContratto"
        '
        'TabPageDocumenti
        '
        Me.TabPageDocumenti.Controls.Add(Me.ButtonEliminaDocumentoDaChiamata)
        Me.TabPageDocumenti.Controls.Add(Me.ButtonAggiungiDocumentoAChiamata)
        Me.TabPageDocumenti.Controls.Add(Me.LabelDocumentiChiamata)
        Me.TabPageDocumenti.Controls.Add(Me.LabelOperatoreUltimaModifica1)
        Me.TabPageDocumenti.Controls.Add(Me.LabelDataUltimaModifica1)
        Me.TabPageDocumenti.Controls.Add(Me.LabelOperatoreUltimaModifica2)
        Me.TabPageDocumenti.Controls.Add(Me.LabelDataUltimaModifica2)
        Me.TabPageDocumenti.Controls.Add(Me.ElencoDocumentiChiamata)
        resources.ApplyResources(Me.TabPageDocumenti, "TabPageDocumenti")
        Me.TabPageDocumenti.Name = "TabPageDocumenti"
        Me.TabPageDocumenti.UseVisualStyleBackColor = True
        '
        'ButtonEliminaDocumentoDaChiamata
        '
        resources.ApplyResources(Me.ButtonEliminaDocumentoDaChiamata, "ButtonEliminaDocumentoDaChiamata")
        Me.ButtonEliminaDocumentoDaChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonEliminaDocumentoDaChiamata.Name = "ButtonEliminaDocumentoDaChiamata"
        '
        'ButtonAggiungiDocumentoAChiamata
        '
        resources.ApplyResources(Me.ButtonAggiungiDocumentoAChiamata, "ButtonAggiungiDocumentoAChiamata")
        Me.ButtonAggiungiDocumentoAChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiDocumentoAChiamata.Name = "ButtonAggiungiDocumentoAChiamata"
        '
        'LabelDocumentiChiamata
        '
        Me.LabelDocumentiChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDocumentiChiamata, "LabelDocumentiChiamata")
        Me.LabelDocumentiChiamata.Name = "LabelDocumentiChiamata"
        '
        'LabelOperatoreUltimaModifica1
        '
        Me.LabelOperatoreUltimaModifica1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOperatoreUltimaModifica1, "LabelOperatoreUltimaModifica1")
        Me.LabelOperatoreUltimaModifica1.Name = "LabelOperatoreUltimaModifica1"
        '
        'LabelDataUltimaModifica1
        '
        Me.LabelDataUltimaModifica1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataUltimaModifica1, "LabelDataUltimaModifica1")
        Me.LabelDataUltimaModifica1.Name = "LabelDataUltimaModifica1"
        '
        'LabelOperatoreUltimaModifica2
        '
        Me.LabelOperatoreUltimaModifica2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelOperatoreUltimaModifica2, "LabelOperatoreUltimaModifica2")
        Me.LabelOperatoreUltimaModifica2.Name = "LabelOperatoreUltimaModifica2"
        '
        'LabelDataUltimaModifica2
        '
        Me.LabelDataUltimaModifica2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataUltimaModifica2, "LabelDataUltimaModifica2")
        Me.LabelDataUltimaModifica2.Name = "LabelDataUltimaModifica2"
        '
        'ElencoDocumentiChiamata
        '
        resources.ApplyResources(Me.ElencoDocumentiChiamata, "ElencoDocumentiChiamata")
        Me.ElencoDocumentiChiamata.Name = "ElencoDocumentiChiamata"
        '
        'TabPageWorkInfo
        '
        Me.TabPageWorkInfo.Controls.Add(Me.ButtonProprietàWorkInfo)
        Me.TabPageWorkInfo.Controls.Add(Me.ButtonEliminaWorkInfo)
        Me.TabPageWorkInfo.Controls.Add(Me.ButtonAggiungiWorkInfo)
        Me.TabPageWorkInfo.Controls.Add(Me.LabelWorkInfo)
        Me.TabPageWorkInfo.Controls.Add(Me.ElencoWorkInfoChiamata302)
        resources.ApplyResources(Me.TabPageWorkInfo, "TabPageWorkInfo")
        Me.TabPageWorkInfo.Name = "TabPageWorkInfo"
        Me.TabPageWorkInfo.UseVisualStyleBackColor = True
        '
        'ButtonProprietàWorkInfo
        '
        resources.ApplyResources(Me.ButtonProprietàWorkInfo, "ButtonProprietàWorkInfo")
        Me.ButtonProprietàWorkInfo.ImageList = Me.ImageListBottoni
        Me.ButtonProprietàWorkInfo.Name = "ButtonProprietàWorkInfo"
        '
        'ButtonEliminaWorkInfo
        '
        resources.ApplyResources(Me.ButtonEliminaWorkInfo, "ButtonEliminaWorkInfo")
        Me.ButtonEliminaWorkInfo.ImageList = Me.ImageListBottoni
        Me.ButtonEliminaWorkInfo.Name = "ButtonEliminaWorkInfo"
        '
        'ButtonAggiungiWorkInfo
        '
        resources.ApplyResources(Me.ButtonAggiungiWorkInfo, "ButtonAggiungiWorkInfo")
        Me.ButtonAggiungiWorkInfo.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiWorkInfo.Name = "ButtonAggiungiWorkInfo"
        '
        'LabelWorkInfo
        '
        Me.LabelWorkInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelWorkInfo, "LabelWorkInfo")
        Me.LabelWorkInfo.Name = "LabelWorkInfo"
        '
        'ElencoWorkInfoChiamata302
        '
        resources.ApplyResources(Me.ElencoWorkInfoChiamata302, "ElencoWorkInfoChiamata302")
        Me.ElencoWorkInfoChiamata302.Name = "ElencoWorkInfoChiamata302"
        '
        'TabPageGenealogia
        '
        Me.TabPageGenealogia.Controls.Add(Me.ButtonApriChiamataFiglia)
        Me.TabPageGenealogia.Controls.Add(Me.AlberoGenealogico)
        resources.ApplyResources(Me.TabPageGenealogia, "TabPageGenealogia")
        Me.TabPageGenealogia.Name = "TabPageGenealogia"
        Me.TabPageGenealogia.UseVisualStyleBackColor = True
        '
        'ButtonApriChiamataFiglia
        '
        resources.ApplyResources(Me.ButtonApriChiamataFiglia, "ButtonApriChiamataFiglia")
        Me.ButtonApriChiamataFiglia.Name = "ButtonApriChiamataFiglia"
        Me.ButtonApriChiamataFiglia.UseVisualStyleBackColor = True
        '
        'AlberoGenealogico
        '
        resources.ApplyResources(Me.AlberoGenealogico, "AlberoGenealogico")
        Me.AlberoGenealogico.Name = "AlberoGenealogico"
        Me.AlberoGenealogico.ShowRootLines = False
        '
        'PanelProgressBar
        '
        Me.PanelProgressBar.Controls.Add(Me.ProgressBarCaricamentoControlli)
        resources.ApplyResources(Me.PanelProgressBar, "PanelProgressBar")
        Me.PanelProgressBar.Name = "PanelProgressBar"
        '
        'ProgressBarCaricamentoControlli
        '
        resources.ApplyResources(Me.ProgressBarCaricamentoControlli, "ProgressBarCaricamentoControlli")
        Me.ProgressBarCaricamentoControlli.Name = "ProgressBarCaricamentoControlli"
        '
        'ModificaChiamata302
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelUrgenza)
        Me.Controls.Add(Me.LabelChiamataMadre)
        Me.Controls.Add(Me.LabelStatoChiamata1)
        Me.Controls.Add(Me.LabelScadenzaChiusura1)
        Me.Controls.Add(Me.LabelScadenzaRisposta1)
        Me.Controls.Add(Me.LabelNumeroChiamata1)
        Me.Controls.Add(Me.LabelOrganizzazione1)
        Me.Controls.Add(Me.LabelChiusuraScaduta)
        Me.Controls.Add(Me.LabelStatoChiamata2)
        Me.Controls.Add(Me.LabelRispostaScaduta)
        Me.Controls.Add(Me.LabelGaranzia)
        Me.Controls.Add(Me.LabelScadenzaChiusura2)
        Me.Controls.Add(Me.LabelScadenzaRisposta2)
        Me.Controls.Add(Me.LabelNumeroChiamata2)
        Me.Controls.Add(Me.LabelOrganizzazione2)
        Me.Controls.Add(Me.TabControlChiamata)
        Me.Controls.Add(Me.PanelProgressBar)
        Me.Name = "ModificaChiamata302"
        Me.TabControlChiamata.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageGenerale.PerformLayout()
        Me.TabPageGuasto.ResumeLayout(False)
        Me.TabPageGuasto.PerformLayout()
        Me.TabPageOperatore.ResumeLayout(False)
        Me.TabPageServiziAccessori.ResumeLayout(False)
        CType(Me.GridServiziAccessori, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageFlag.ResumeLayout(False)
        Me.TabPageFlag.PerformLayout()
        Me.TabPageSospensione.ResumeLayout(False)
        Me.TabPageSospensione.PerformLayout()
        Me.TabPageChiusura.ResumeLayout(False)
        Me.TabPageChiusura.PerformLayout()
        Me.TabPageSLA.ResumeLayout(False)
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageDocumenti.ResumeLayout(False)
        Me.TabPageWorkInfo.ResumeLayout(False)
        Me.TabPageGenealogia.ResumeLayout(False)
        Me.PanelProgressBar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
