' Holds the state of a call-list form that inherits from FormElencoChiamateEreditatoGenerico: a
' context menu with properties and export entries, about sixty grid column fields, SQL text
' fragments, a progress bar, switches and references to helper objects. The SQL fragments come in
' three parallel sets of six (count, select, from, join, where, order), all starting as empty
' strings. The constructor only runs InitializeComponent, and Dispose releases the designer
' container before handing off to the base class. Every field in the region is Private, so only
' code inside this partial class, in any of its parts, can read or change it.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ComponentModel

Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.DataGridViewEventArgs
Imports LanleRix.ImageControls
Imports LanleRix.Forms
Imports LanleRix.Struttura
Imports LanleRixCon
Imports System.Data.SqlClient
Imports LanleRix.DBM


Partial Public Class FormElencoChiamateEreditato350
    Inherits FormElencoChiamateEreditatoGenerico

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

	''' <summary>
	''' WithEvents lets methods attach to these menu items with Handles clauses, and Friend makes
	''' them reachable from anywhere in the same assembly, not just from this form.
	''' </summary>
	Friend WithEvents ContextMenuStripChiamate As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents MenuStripChiamateProprietà As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' The two separators have no behaviour of their own; they only split the item list visually.
	''' </summary>
	Friend WithEvents MenuStripChiamateFiller1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents MenuStripChiamateFiller2 As System.Windows.Forms.ToolStripSeparator
	''' <summary>
	''' The export items are declared as separate fields, so each one can carry its own Handles
	''' clause.
	''' </summary>
	Friend WithEvents MenuStripChiamateEsporta As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MenuStripChiamateEsportaChiamata As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MenuStripChiamateEsportaChiamataInviaA As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MenuStripChiamateEsportaChiamataSalva As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MenuStripChiamateEsportaQuery As System.Windows.Forms.ToolStripMenuItem

#Region "Variabili di classe"

    ''' <summary>
    ''' Starts False at construction.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private LogiXSP_internal As SP

    ''' <summary>
    ''' Icone_internal and ModuliComuni_internal start as Nothing, so any use of them has to wait
    ''' until they are assigned.
    ''' </summary>
    Private Icone_internal As Icone
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Starts at 0, which is also the default value that a numeric or enum type would have without
    ''' an initializer.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = 0

    ''' <summary>
    ''' Stays Nothing until assigned, so code that shows the edit form has to cope with that.
    ''' </summary>
    Private FinestraModificaChiamata350_internal As FormModificaChiamata350

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so concatenation and Length work before any
    ''' title is set.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' Holds an Asset reference that is Nothing at construction.
    ''' </summary>
    Private PuntatoreStruttura_internal As Asset

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Private SwSelectWithDistinct_internal As Boolean = False

    ''' <summary>
    ''' Together these six strings hold one SQL statement in pieces: the count text, the select
    ''' list, FROM, JOIN, WHERE and ORDER. Each starts empty, so joining them before they are filled
    ''' gives an empty string, not an exception.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaQuerySQL_internal As String = ""
    Private StringaFromSQL_internal As String = ""
    Private StringaJoinSQL_internal As String = ""
    Private StringaWhereSQL_internal As String = ""
    Private StringaOrderSQL_internal As String = ""

    ''' <summary>
    ''' This second set repeats the six suffixes of the first set, one for one. If a fragment kind
    ''' is added to one set, the matching field has to be added to the other sets too.
    ''' </summary>
    Private StringaCountSQLFallBackPrimoLivello_internal As String = ""
    Private StringaQuerySQLFallBackPrimoLivello_internal As String = ""
    Private StringaFromSQLFallBackPrimoLivello_internal As String = ""
    Private StringaJoinSQLFallBackPrimoLivello_internal As String = ""
    Private StringaWhereSQLFallBackPrimoLivello_internal As String = ""
    Private StringaOrderSQLFallBackPrimoLivello_internal As String = ""

    ''' <summary>
    ''' This third set follows the same six-part layout as the two sets above it, and its fields
    ''' also start empty.
    ''' </summary>
    Private StringaCountSQLFallBackSecondoLivello_internal As String = ""
    Private StringaQuerySQLFallBackSecondoLivello_internal As String = ""
    Private StringaFromSQLFallBackSecondoLivello_internal As String = ""
    Private StringaJoinSQLFallBackSecondoLivello_internal As String = ""
    Private StringaWhereSQLFallBackSecondoLivello_internal As String = ""
    Private StringaOrderSQLFallBackSecondoLivello_internal As String = ""

    ''' <summary>
    ''' The columns come in two kinds: DataGridViewImageAndTextColumn fields from
    ''' LanleRix.ImageControls, and plain DataGridViewTextBoxColumn fields.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaAnnoRiferimento_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaNumeroChiamata_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDescrizioneContratto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizionePriorità_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneCopertura_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDataApertura_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaLoginOperatoreApertura_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDataProssimaScadenza_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaStatoChiamata_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Unlike the columns around it, this field's name has no _internal suffix, so a search on that
    ''' suffix will not find it.
    ''' </summary>
    Private ColonnaDescrizioneGruppoSupporto As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDataPrimaAssegnazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaLoginOperatoreAssegnazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaLoginOperatoreAssegnato_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneOperatoreAssegnato_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDataSospensione_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaLoginOperatoreSospensione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneSospensione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDataChiusura_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaLoginOperatoreChiusura_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    ''' <summary>
    ''' The three Flag columns come in matching description and note pairs, numbered 1 to 3.
    ''' </summary>
    Private ColonnaDescrizioneFlag1_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaNoteFlag1_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDescrizioneFlag2_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaNoteFlag2_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDescrizioneFlag3_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaNoteFlag3_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaMinutiSospensioneTotali_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaCodiceTipoChiamata_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneTipoChiamata_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDataAssegnazioneCorrente_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaTipoOggetto_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDescrizioneOggetto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizionePostazioneContatto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaNomeContattoAlternativo_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaTelefonoContattoAlternativo_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaEMailContattoAlternativo_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaIndirizzoContattoAlternativo_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaNoteContattoAlternativo_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' The problem type, support group type and solution type columns are numbered in the same way,
    ''' each paired with a separate notes or title column.
    ''' </summary>
    Private ColonnaDescrizioneTipoProblema1_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneTipoProblema2_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneTipoProblema3_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaTitoloProblema_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaNoteProblema_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDescrizioneTipoGruppoSupporto1_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneTipoGruppoSupporto2_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDataAnnullamento_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaLoginOperatoreAnnullamento_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDataPrimaLavorazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDataLavorazioneCorrente_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaMinutiLavorazioneTotale_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDescrizioneTipoSoluzione1_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneTipoSoluzione2_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneTipoSoluzione3_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaNoteSoluzione_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDataValutazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaLoginOperatoreValutazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaValutazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDescrizioneFornitoreSupporto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    Private ColonnaCodiceChiamataEsterna_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDataScadenzaAttività_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaPercentualeCompletamento_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDataModifica_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaLoginOperatoreModifica_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    ''' <summary>
    ''' These three date columns are declared together after the modification columns.
    ''' </summary>
    Private ColonnaDataResponseLimite_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDataStartProcessingLimite_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaDataFixLimite_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Only the reference is declared here; it is Nothing until a ProgressBar is assigned.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Stores an Integer alongside the progress bar and starts at 0.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0

    ''' <summary>
    ''' Both switches start False.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False

    Private SwMostraSchedaAutomatica_internal As Boolean = False

    ''' <summary>
    ''' Holds one reference for open calls and one for closed calls, each typed separately; both
    ''' start as Nothing.
    ''' </summary>
    Private TabellaChiamateAperte_internal As TabellaChiamateAperte
    Private TabellaChiamateChiuse_internal As TabellaChiamateChiuse

#End Region

    ''' <summary>
    ''' InitializeComponent has to run before any designer-created control field is touched, because
    ''' until then those fields are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components can be Nothing when the designer added nothing to the container. When
        ' disposing is False, managed objects are left alone, as happens on a finalizer call.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs on every call, whether disposing is True or False and whether or
        ' not components exists.
        MyBase.Dispose(disposing)
    End Sub

End Class
