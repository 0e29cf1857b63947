<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModificaChiamata300
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuGridServiziAccessori As System.Windows.Forms.ContextMenu
    Friend WithEvents ContextMenuGridServiziElimina As System.Windows.Forms.MenuItem
    Friend WithEvents LabelUrgenza As System.Windows.Forms.Label
    Friend WithEvents LabelChiamataMadre As System.Windows.Forms.Label
    Friend WithEvents LabelStatoChiamata1 As System.Windows.Forms.Label
    Friend WithEvents LabelScadenzaChiusura1 As System.Windows.Forms.Label
    Friend WithEvents LabelScadenzaRisposta1 As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroChiamata1 As Label
    Friend WithEvents LabelOrganizzazione1 As System.Windows.Forms.Label
    Friend WithEvents LabelChiusuraScaduta As System.Windows.Forms.Label
    Friend WithEvents LabelStatoChiamata2 As System.Windows.Forms.Label
    Friend WithEvents LabelRispostaScaduta As System.Windows.Forms.Label
    Friend WithEvents LabelGaranzia As System.Windows.Forms.Label
    Friend WithEvents LabelScadenzaChiusura2 As System.Windows.Forms.Label
    Friend WithEvents LabelScadenzaRisposta2 As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroChiamata2 As System.Windows.Forms.Label
    Friend WithEvents LabelOrganizzazione2 As System.Windows.Forms.Label
    Friend WithEvents TabControlChiamata As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Friend WithEvents LabelComandiOggetto As System.Windows.Forms.Label
    Friend WithEvents ButtonScaricaOggetto As System.Windows.Forms.Button
    Friend WithEvents ButtonSpostaOggetto As System.Windows.Forms.Button
    Friend WithEvents ButtonInviaEMail As System.Windows.Forms.Button
    Friend WithEvents TextBoxEMailContatto As System.Windows.Forms.TextBox
    Friend WithEvents LabelEMailContatto As System.Windows.Forms.Label
    Friend WithEvents ButtonModificaHardware As System.Windows.Forms.Button
    Friend WithEvents ButtonProprietàOggetto As System.Windows.Forms.Button
    Friend WithEvents Albero As System.Windows.Forms.TreeView
    Friend WithEvents TextBoxTelefonoContatto As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoContatto As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeContatto As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeContatto As System.Windows.Forms.Label
    Friend WithEvents TabPageGuasto As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiGuasto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelOperatoreApertura1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataApertura1 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreApertura2 As System.Windows.Forms.Label
    Friend WithEvents LabelDataApertura2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteGuasto As System.Windows.Forms.TextBox
    Friend WithEvents LabelGuasto As System.Windows.Forms.Label
    Friend WithEvents LabelNoteGuasto As System.Windows.Forms.Label
    Friend WithEvents TabPageOperatore As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboGruppiSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelOperatoreAssegnato2 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreAssegnazione1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataAssegnazione1 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreAssegnazione2 As System.Windows.Forms.Label
    Friend WithEvents LabelDataAssegnazione2 As System.Windows.Forms.Label
    Friend WithEvents ButtonAssegnaChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelOperatoreAssegnato1 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOperatoreAssegnato As System.Windows.Forms.Label
    Friend WithEvents LabelGruppoSupporto As System.Windows.Forms.Label
    Friend WithEvents TabPageServiziAccessori As System.Windows.Forms.TabPage
    Friend WithEvents GridServiziAccessori As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonAggiungiServizio As System.Windows.Forms.Button
    Friend WithEvents LabelServizioAccessorio As System.Windows.Forms.Label
    Friend WithEvents ImageComboServiziAccessori As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TabPageFlag As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiFlag3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelFlag3 As System.Windows.Forms.Label
    Friend WithEvents LabelFlag2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelFlag1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteFlag2 As System.Windows.Forms.TextBox
    Friend WithEvents TabPageSospensione As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxNoteSospensione As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRiattivaChiamata As System.Windows.Forms.Button
    Friend WithEvents ButtonSospendiChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelOperatoreSospensione1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataSospensione1 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreSospensione2 As System.Windows.Forms.Label
    Friend WithEvents LabelDataSospensione2 As System.Windows.Forms.Label
    Friend WithEvents LabelSospensione As System.Windows.Forms.Label
    Friend WithEvents LabelNoteSospensione1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiSospensione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TabPageChiusura As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxNoteRiparazione As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboTipiRiparazione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ButtonChiudiChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelOperatoreChiusura1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataChiusura1 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreChiusura2 As System.Windows.Forms.Label
    Friend WithEvents LabelDataChiusura2 As System.Windows.Forms.Label
    Friend WithEvents LabelRiparazione As System.Windows.Forms.Label
    Friend WithEvents LabelNoteRiparazione1 As System.Windows.Forms.Label
    Friend WithEvents TabPageSLA As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiCopertura As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiPriorità As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboContratti As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents PictureBoxGraficoNascostoVietato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxGraficoNascosto As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxGrafico As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTipoContratto As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix1 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix2 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse1 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse2 As System.Windows.Forms.Label
    Friend WithEvents LabelTipoCopertura As System.Windows.Forms.Label
    Friend WithEvents LabelTipoPriorità As System.Windows.Forms.Label
    Friend WithEvents LabelContratto As System.Windows.Forms.Label
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ButtonEliminaDocumentoDaChiamata As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiDocumentoAChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelDocumentiChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica1 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica2 As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica2 As System.Windows.Forms.Label
    Friend WithEvents ElencoDocumentiChiamata As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents TabPageGenealogia As System.Windows.Forms.TabPage
    Friend WithEvents ButtonApriChiamataFiglia As System.Windows.Forms.Button
    Friend WithEvents AlberoGenealogico As System.Windows.Forms.TreeView
    Friend WithEvents ButtonProprietàPostazione As System.Windows.Forms.Button

    Public Event ValoriDaModificare As ValoriDaModificareEventHandler
    Public Event ValoriGiàModificati As ValoriGiàModificatiEventHandler

    Private SIDModuloStampaChiamateSelezionato As Guid
    Private PagineDaStampare As SortedList
    Private SIDUltimaPaginaStampata As Guid
    Private NumeroPagineNelModulo As Integer
    Private PaginaWidth As Integer
    Private PaginaHeight As Integer
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private FinestraInCaricamento As Boolean
    Private SIDOrganizzazione As Guid
    Private DescrizioneOrganizzazione As String
    Public AnnoRiferimento As Short
    Public NumeroChiamata As Integer
    Public NomeContatto As String
    Public TelefonoContatto As String
    Public EMailContatto As String
    Public NoteGuasto As String
    Public DataApertura As DateTime
    Public LoginOperatoreApertura As String
    Public DataAssegnazione As DateTime
    Public LoginOperatoreAssegnazione As String
    Public LoginOperatoreAssegnato As String
    Public DescrizioneOperatoreAssegnato As String
    Public NoteSospensione As String
    Public DataSospensione As DateTime
    Public LoginOperatoreSospensione As String
    Public NoteRiparazione As String
    Public DataChiusura As DateTime
    Public LoginOperatoreChiusura As String
    Public SIDFlag1 As Guid
    Public DescrizioneFlag1 As String
    Public NoteFlag1 As String
    Public SIDFlag2 As Guid
    Public DescrizioneFlag2 As String
    Public NoteFlag2 As String
    Public SIDFlag3 As Guid
    Public DescrizioneFlag3 As String
    Public NoteFlag3 As String
    Private DataUltimaModifica As DateTime
    Private LoginOperatoreUltimaModifica As String
    Public AnnoRiferimentoChiamataMadre As Short
    Public NumeroChiamataMadre As Integer
    Public SIDHardware As Guid
    Public DataDecorrenzaGaranzia As DateTime
    Public DurataGaranziaMesi As Byte
    Public DescrizioneHardware As String
    Public SIDArea As Guid
    Private DescrizioneArea As String
    Public SIDSito As Guid
    Private DescrizioneSito As String
    Public SIDBuilding As Guid
    Private DescrizioneBuilding As String
    Public SIDPiano As Guid
    Private DescrizionePiano As String
    Public SIDRoom As Guid
    Private DescrizioneRoom As String
    Public SIDPostazione As Guid
    Private DescrizionePostazione As String
    Private SIDTipoHardware As Guid
    Private TipoIcona As Integer
    Public SIDContratto As Guid
    Private DescrizioneContratto As String
    Private TipoContratto As String
    Private DataScadenzaContratto As DateTime
    Private NumeroTicketMax As Integer
    Private NumeroTicketUsati As Integer
    Public SIDPriorità As Guid
    Private DescrizionePriorità As String
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    Public SIDCopertura As Guid
    Private DescrizioneCopertura As String
    Public SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String
    Public SIDGuasto As Guid
    Private DescrizioneGuasto As String
    Public SIDSospensione As Guid
    Private DescrizioneSospensione As String
    Public SIDRiparazione As Guid
    Private DescrizioneRiparazione As String
    Private SIDServizioAccessorio As Guid
    Private DescrizioneServizioAccessorio As String
    Private QuantitàServizioAccessorio As Integer
    Private StringaStatoChiamata As String
    Private ColonnaDescrizioneServizio As System.Windows.Forms.DataGridViewColumn
    Private ColonnaQuantità As System.Windows.Forms.DataGridViewColumn
    Private ColonnaSID As System.Windows.Forms.DataGridViewColumn
    Private ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar
    Private NodoAlberoGenealogicoSelezionato As System.Windows.Forms.TreeNode

    Public Event SpostamentoSuAltraChiamataDaGenealogiaChiamate As SpostamentoSuAltraChiamataDaGenealogiaChiamateEventHandler

    Private NodoAlberoPostazione As System.Windows.Forms.TreeNode
End Class
