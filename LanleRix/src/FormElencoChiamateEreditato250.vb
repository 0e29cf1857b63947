' Declares the state of a call-list form that extends FormElencoChiamateEreditatoGenerico. Its
' controls are a context menu for per-call actions, export, columns, layout, print and refresh, a
' set of grid columns mixing plain text and ImageControls columns, and a progress bar. Beside the
' controls it keeps private fields mirroring one call record, count and query SQL strings at three
' levels, and flags that all start False, empty or zero. The constructor only calls
' InitializeComponent, and Dispose releases the components container before always handing off to
' the base form's Dispose.
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Printing
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.Forms

''' <summary>
''' Questa classe rappresenta lo stesso elenco chiamate della classe originale, ma in versione separata: il funzionamento è del tutto identico.
''' Basta pertanto scegliere il modo di esecuzione nella classe principale e la modalità d'esecuzione.
''' </summary>
Partial Public Class FormElencoChiamateEreditato250
    Inherits FormElencoChiamateEreditatoGenerico

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are declared WithEvents so methods can bind to them with Handles clauses; assigning a
    ''' new instance to one of these fields moves those handlers onto the new object.
    ''' </summary>
    Friend WithEvents ContextMenuStripChiamate As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripChiamateProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateAssegna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateSospendi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateChiudi As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separators have no behaviour of their own; they only split the menu into visual groups.
    ''' </summary>
    Friend WithEvents MenuStripChiamateFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripChiamateFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripChiamateEsporta As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Export is split into two branches, a single call and the whole query, and each branch has
    ''' its own send-to and save entries.
    ''' </summary>
    Friend WithEvents MenuStripChiamateEsportaChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateEsportaChiamataInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateEsportaChiamataSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateEsportaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripChiamateLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripChiamateLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateLayoutElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateStampa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateAggiorna As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' This starts False, and stays False until code assigns it.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    ''' <summary>
    ''' The enum-typed field is initialised from the literal 0, so it holds the enum's zero member
    ''' until it is assigned.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = 0
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' Count and query statements each come in three strings, a primary one and first- and
    ''' second-level fallbacks, and all six start empty.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaCountSQLFallBackPrimoLivello_internal As String = ""
    Private StringaCountSQLFallBackSecondoLivello_internal As String = ""
    Private StringaQuerySQL_internal As String = ""
    Private StringaQuerySQLFallBackPrimoLivello_internal As String = ""
    Private StringaQuerySQLFallBackSecondoLivello_internal As String = ""

    ''' <summary>
    ''' Until they are assigned, these fields hold their language defaults: Guid fields are
    ''' Guid.Empty, DateTime fields are DateTime.MinValue, strings are Nothing, and AnnoRiferimento
    ''' and NumeroChiamata are 0. For example, DataChiusura compares equal to DateTime.MinValue
    ''' before any value is stored, so any "not set" test must compare against these defaults.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private AnnoRiferimento As Integer
    Private NumeroChiamata As Long
    Private SIDHardware As Guid
    Private NomeContatto As String
    Private TelefonoContatto As String
    Private EMailContatto As String
    Private SIDContratto As Guid
    Private SIDPriorità As Guid
    Private SIDCopertura As Guid
    Private DataApertura As DateTime
    Private LoginOperatoreApertura As String
    Private SIDGuasto As Guid
    Private NoteGuasto As String
    Private SIDGruppoSupporto As Guid
    Private DataAssegnazione As DateTime
    Private LoginOperatoreAssegnazione As String
    Private LoginOperatoreAssegnato As String
    Private DataSospensione As DateTime
    Private LoginOperatoreSospensione As String
    Private SIDSospensione As Guid
    Private NoteSospensione As String
    Private DataChiusura As DateTime
    Private LoginOperatoreChiusura As String
    Private SIDRiparazione As Guid
    Private NoteRiparazione As String
    ''' <summary>
    ''' The three flag slots share one shape, a Guid paired with a free-text note, numbered 1 to 3.
    ''' </summary>
    Private SIDFlag1 As Guid
    Private NoteFlag1 As String
    Private SIDFlag2 As Guid
    Private NoteFlag2 As String
    Private SIDFlag3 As Guid
    Private NoteFlag3 As String
    Private LoginOperatoreModifica As String
    Private DataModifica As DateTime
    Private DataResponseLimite As DateTime
    Private DataFixLimite As DateTime

    ''' <summary>
    ''' Columns for organisation, hardware, contract, priority, coverage, failure, group, operator
    ''' logins and other descriptions use the ImageControls column type, while dates, numbers,
    ''' contacts and notes use plain text box columns.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaAnnoRiferimento As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaNumeroChiamata As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneHardware As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNomeContatto As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaTelefonoContatto As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaEMailContatto As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneContratto As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePriorità As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCopertura As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDataApertura As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreApertura As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDataProssimaScadenza As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaStatoChiamata As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneGuasto As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteGuasto As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneGruppoSupporto As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDataAssegnazione As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreAssegnazione As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaLoginOperatoreAssegnato As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneOperatoreAssegnato As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDataSospensione As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreSospensione As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSospensione As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteSospensione As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataChiusura As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreChiusura As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRiparazione As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteRiparazione As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag1 As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag2 As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag3 As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag3 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' The total suspension minutes column uses the unqualified DataGridViewTextBoxColumn name,
    ''' which is the same type as the fully qualified text box columns above.
    ''' </summary>
    Private ColonnaMinutiSospensioneTotali As DataGridViewTextBoxColumn
    Private ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' This starts at 0, so reading it before anything is saved gives 0 rather than the bar's
    ''' current Maximum.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ''' <summary>
    ''' Both switches start False, and each stays False until code sets it.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False

    Private SwMostraSchedaAutomatica As Boolean = False

    ''' <summary>
    ''' Both tables start as Nothing, so they must be assigned before any member is used, or a
    ''' NullReferenceException follows.
    ''' </summary>
    Private TabellaChiamateAperteInterno As TabellaChiamateAperte
    Private TabellaChiamateChiuseInterno As TabellaChiamateChiuse

    ''' <summary>
    ''' InitializeComponent is the only step in construction, so any added setup that uses the
    ''' declared controls belongs after that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so components.Dispose is never reached when the container is
        ' Nothing. Requiring disposing to be True keeps the finalizer path, where disposing is
        ' False, from touching other managed objects.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the inherited form releases its own resources
        ' whatever the value of disposing.
        MyBase.Dispose(disposing)
    End Sub

End Class
