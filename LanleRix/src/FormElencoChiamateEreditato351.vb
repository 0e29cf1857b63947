' Declares the instance state and lifetime of a Windows Forms form that derives from
' FormElencoChiamateEreditatoGenerico. The state covers context-menu items, grid column
' references, a progress bar and switch flags. It also holds SQL text fragments in a primary set
' and two fallback sets. The constructor only runs InitializeComponent, and Dispose releases the
' components container before handing over to the base form. Every field here starts at its
' declared default: an empty string, False, zero or Nothing.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.IconeHardware
Imports LanleRix.Informazioni
Imports LanleRix.Struttura
Imports LanleRix.Registry
Imports LanleRix.Preferenze

Imports LanleRix.ImageControls
Imports System.Data.SqlClient
Imports LanleRix.Generatori
Imports LanleRix.ModuliStampa.StampaFormEreditato

Imports LanleRix.StoredProcedures.SPStruttura
Imports LanleRixCon.MetodiRemoti.Generatori
Imports LanleRix.StoredProcedures.SPGenerico

Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that handler methods can attach to these menu items through Handles
    ''' clauses. Assigning a new item to one of these fields moves the handlers to the new item
    ''' automatically.
    ''' </summary>
    Friend WithEvents ContextMenuStripChiamate As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripChiamateProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripChiamateFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripChiamateEsporta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateEsportaChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateEsportaChiamataInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateEsportaChiamataSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateEsportaQuery As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Starts False, so any code that tests it sees the form as not yet set up until the flag is
    ''' explicitly set to True.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As LanleRix.IconeHardware.Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Starts as Nothing rather than a new instance. Code that reads it before an assignment must
    ''' check for Nothing or it will raise a NullReferenceException.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix = Nothing
    Private FinestraModificaChiamata351_internal As FormModificaChiamata351
    Private TitoloFinestra_internal As String = ""
    Private PuntatoreStruttura_internal As LanleRix.Struttura.Asset
    ''' <summary>
    ''' Defaults to False, so a query built from the fragments below has no DISTINCT unless this
    ''' flag is turned on.
    ''' </summary>
    Private SwSelectWithDistinct_internal As Boolean = False
    ''' <summary>
    ''' A query is kept as six separate fragments: count, select list, FROM, JOIN, WHERE and ORDER
    ''' BY. This lets one part change without rebuilding the others. All six start empty, so nothing
    ''' can be assembled from them until they are filled.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaQuerySQL_internal As String = ""
    Private StringaFromSQL_internal As String = ""
    Private StringaJoinSQL_internal As String = ""
    Private StringaWhereSQL_internal As String = ""
    Private StringaOrderSQL_internal As String = ""
    ''' <summary>
    ''' A second set with the same six roles as the primary set, kept apart so that the primary
    ''' fragments are not overwritten when this level is used.
    ''' </summary>
    Private StringaCountSQLFallBackPrimoLivello_internal As String = ""
    Private StringaQuerySQLFallBackPrimoLivello_internal As String = ""
    Private StringaFromSQLFallBackPrimoLivello_internal As String = ""
    Private StringaJoinSQLFallBackPrimoLivello_internal As String = ""
    Private StringaWhereSQLFallBackPrimoLivello_internal As String = ""
    Private StringaOrderSQLFallBackPrimoLivello_internal As String = ""
    ''' <summary>
    ''' A third set with the same six roles again. Each of the three sets is independent, and all of
    ''' them start as empty strings.
    ''' </summary>
    Private StringaCountSQLFallBackSecondoLivello_internal As String = ""
    Private StringaQuerySQLFallBackSecondoLivello_internal As String = ""
    Private StringaFromSQLFallBackSecondoLivello_internal As String = ""
    Private StringaJoinSQLFallBackSecondoLivello_internal As String = ""
    Private StringaWhereSQLFallBackSecondoLivello_internal As String = ""
    Private StringaOrderSQLFallBackSecondoLivello_internal As String = ""
    ''' <summary>
    ''' Every column field here is either a DataGridViewImageAndTextColumn or a plain
    ''' DataGridViewTextBoxColumn. Keeping a reference to each column allows it to be found directly
    ''' rather than looked up by name in the grid.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione_internal As DataGridViewImageAndTextColumn
    Private ColonnaAnnoRiferimento_internal As DataGridViewTextBoxColumn
    Private ColonnaNumeroChiamata_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneContratto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePriorità_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCopertura_internal As DataGridViewImageAndTextColumn
    Private ColonnaDataApertura_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreApertura_internal As DataGridViewImageAndTextColumn
    Private ColonnaDataProssimaScadenza_internal As DataGridViewTextBoxColumn
    Private ColonnaStatoChiamata_internal As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Unlike its neighbours, this field has no _internal suffix and spells out the full namespace.
    ''' Because LanleRix.ImageControls is imported, it is still the same column type as the others.
    ''' </summary>
    Private ColonnaDescrizioneGruppoSupporto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDataPrimaAssegnazione_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreAssegnazione_internal As DataGridViewImageAndTextColumn
    Private ColonnaLoginOperatoreAssegnato_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneOperatoreAssegnato_internal As DataGridViewImageAndTextColumn
    Private ColonnaDataSospensione_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreSospensione_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSospensione_internal As DataGridViewImageAndTextColumn
    Private ColonnaDataChiusura_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreChiusura_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneFlag1_internal As DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag1_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag2_internal As DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag2_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag3_internal As DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag3_internal As DataGridViewTextBoxColumn
    Private ColonnaMinutiSospensioneTotali_internal As DataGridViewTextBoxColumn
    Private ColonnaCodiceTipoChiamata_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoChiamata_internal As DataGridViewImageAndTextColumn
    Private ColonnaDataAssegnazioneCorrente_internal As DataGridViewTextBoxColumn
    Private ColonnaTipoOggetto_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneOggetto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazioneContatto_internal As DataGridViewImageAndTextColumn
    Private ColonnaNomeContattoAlternativo_internal As DataGridViewTextBoxColumn
    Private ColonnaTelefonoContattoAlternativo_internal As DataGridViewTextBoxColumn
    Private ColonnaEMailContattoAlternativo_internal As DataGridViewTextBoxColumn
    Private ColonnaIndirizzoContattoAlternativo_internal As DataGridViewTextBoxColumn
    Private ColonnaNoteContattoAlternativo_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneTipoProblema1_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoProblema2_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoProblema3_internal As DataGridViewImageAndTextColumn
    Private ColonnaTitoloProblema_internal As DataGridViewTextBoxColumn
    Private ColonnaNoteProblema_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneTipoGruppoSupporto1_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoGruppoSupporto2_internal As DataGridViewImageAndTextColumn
    Private ColonnaDataAnnullamento_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreAnnullamento_internal As DataGridViewImageAndTextColumn
    Private ColonnaDataPrimaLavorazione_internal As DataGridViewTextBoxColumn
    Private ColonnaDataLavorazioneCorrente_internal As DataGridViewTextBoxColumn
    Private ColonnaMinutiLavorazioneTotale_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneTipoSoluzione1_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoSoluzione2_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoSoluzione3_internal As DataGridViewImageAndTextColumn
    Private ColonnaNoteSoluzione_internal As DataGridViewTextBoxColumn
    Private ColonnaDataValutazione_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreValutazione_internal As DataGridViewImageAndTextColumn
    Private ColonnaValutazione_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFornitoreSupporto_internal As DataGridViewImageAndTextColumn
    Private ColonnaCodiceChiamataEsterna_internal As DataGridViewTextBoxColumn
    Private ColonnaDataScadenzaAttività_internal As DataGridViewTextBoxColumn
    Private ColonnaPercentualeCompletamento_internal As DataGridViewTextBoxColumn
    Private ColonnaDataModifica_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreModifica_internal As DataGridViewImageAndTextColumn
    Private ColonnaDataResponseLimite_internal As DataGridViewTextBoxColumn
    Private ColonnaDataStartProcessingLimite_internal As DataGridViewTextBoxColumn
    Private ColonnaDataFixLimite_internal As DataGridViewTextBoxColumn
    ''' <summary>
    ''' The progress bar field starts as Nothing. The saved maximum starts at 0, so reading it
    ''' before anything has been stored gives 0.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    Private ProgressBarMaximumSalvato_internal As Integer = 0
    ''' <summary>
    ''' Both switches default to False, so neither behaviour they gate is active until code
    ''' explicitly sets it.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False
    Private SwMostraSchedaAutomatica_internal As Boolean = False

    ''' <summary>
    ''' Two separate table fields are kept, one per table type. Both start as Nothing until
    ''' assigned.
    ''' </summary>
    Private TabellaChiamateAperte_internal As TabellaChiamateAperte
    Private TabellaChiamateChiuse_internal As TabellaChiamateChiuse

    ''' <summary>
    ''' Only InitializeComponent runs here. Every other field therefore keeps the default from its
    ''' declaration until later code assigns it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, which is the only time managed
        ' components should be released. The Nothing check covers the case where no component was
        ' ever placed in the container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not the block above did, so the inherited form always gets
        ' its own chance to release what it holds.
        MyBase.Dispose(disposing)
    End Sub
End Class
