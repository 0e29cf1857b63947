' Declares the state, context-menu items and grid columns of a call-list form derived from
' FormElencoChiamateEreditatoGenerico, together with its constructor and Dispose override. The
' constructor runs the base constructor before InitializeComponent, so the base form exists before
' this form's components are built. Dispose releases the components container only when disposing
' is True, then passes control to the base class in every case. The private fields keep a window
' title, three count/query SQL string pairs, a progress bar with a saved maximum, two Boolean
' switches, and one TabellaChiamateAperte and one TabellaChiamateChiuse instance.
Option Infer On
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Runtime.InteropServices ' Namespace che permette di importare le API di Windows
Imports System.Drawing.Printing
Imports System.Data.Sql
Imports System.Data.SqlClient ' per SqlConnection, SqlDataAdapter, SqlBuilder, DataSet e DataTable
Imports LanleRix.StoredProcedures


Partial Public Class FormElencoChiamateEreditato300 ' Version per BRASANO
  Inherits FormElencoChiamateEreditatoGenerico ' LanleRix 3.3

  ''' <summary>
  ''' Starts False and stays so until code in the class sets it, so it can record whether setup has
  ''' already run.
  ''' </summary>
  Private SwControlloInizializzato_internal As Boolean = False
  Private LogiXSP_internal As LanleRix.StoredProcedures.SP
  Private Icone_internal As LanleRix.IconeHardware.Icone
  ''' <summary>
  ''' Starts as Nothing, so any reader must check for Nothing before using it.
  ''' </summary>
  Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix = Nothing
  Private TitoloFinestra_internal As String = ""
  ''' <summary>
  ''' The count strings are the first member of three count/query pairs: the main one, a first-level
  ''' fallback and a second-level fallback, each with its matching StringaQuerySQL field.
  ''' </summary>
  Private StringaCountSQL_internal As String = ""
  Private StringaCountSQLFallBackPrimoLivello_internal As String = ""
  Private StringaCountSQLFallBackSecondoLivello_internal As String = ""
  ''' <summary>
  ''' Each query string has a count string with the same level suffix, so editing one level means
  ''' keeping the matching pair consistent.
  ''' </summary>
  Private StringaQuerySQL_internal As String = ""
  Private StringaQuerySQLFallBackPrimoLivello_internal As String = ""
  Private StringaQuerySQLFallBackSecondoLivello_internal As String = ""
  ''' <summary>
  ''' The progress bar and the saved Integer maximum below are kept side by side, so a maximum can
  ''' be stored and later restored on the bar.
  ''' </summary>
  Private ProgressBarCaricamentoDati_internal As System.Windows.Forms.ProgressBar
  Private ProgressBarMaximumSalvato_internal As Integer = 0
  ''' <summary>
  ''' Both switches start False, so neither a close request nor an automatic card display is pending
  ''' when the form is built.
  ''' </summary>
  Private SwRichiestaChiusuraForm_internal As Boolean = False
  Private SwMostraSchedaAutomatica_internal As Boolean = False
  Private TabellaChiamateAperte_internal As TabellaChiamateAperte
  Private TabellaChiamateChiuse_internal As TabellaChiamateChiuse

  ''' <summary>
  ''' MyBase.New() must come first, because InitializeComponent adds controls to a form whose base
  ''' part has to exist already.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call.

  End Sub

  'Form overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' True means the call came from Dispose() and not from the finalizer; only then is it valid to
    ' release the other managed objects held in components.
    If disposing Then
      ' The Nothing guard prevents a NullReferenceException when no container was created.
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    ' This call sits outside the If, so the base class releases its own resources in both the
    ' disposing and the finalizer path.
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' Declaring the menu items WithEvents lets methods attach to their events with Handles clauses,
  ''' unlike the grid columns below.
  ''' </summary>
  Friend WithEvents ContextMenuStripChiamate As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents MenuStripChiamateProprietà As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateAssegna As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateSospendi As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateChiudi As System.Windows.Forms.ToolStripMenuItem
  ''' <summary>
  ''' The two filler separators and the two numbered ToolStripMenuItem separators have no handlers
  ''' of their own; they only group the items between them.
  ''' </summary>
  Friend WithEvents MenuStripChiamateFiller1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents MenuStripChiamateFiller2 As System.Windows.Forms.ToolStripSeparator
  ''' <summary>
  ''' Export has two branches, one for a single call and one for the whole query, and each offers
  ''' both a send-to and a save item.
  ''' </summary>
  Friend WithEvents MenuStripChiamateEsporta As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateEsportaChiamata As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateEsportaChiamataInviaA As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateEsportaChiamataSalva As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateEsportaQuery As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateColonne As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateColonneGestisci As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
  ''' <summary>
  ''' The layout submenu groups save, apply and delete, with a separator between save and the other
  ''' two.
  ''' </summary>
  Friend WithEvents MenuStripChiamateLayout As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateLayoutSalva As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents MenuStripChiamateLayoutApplica As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateLayoutElimina As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateStampa As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripChiamateAggiorna As System.Windows.Forms.ToolStripMenuItem

  ''' <summary>
  ''' The grid columns are not declared WithEvents, so their events can only be wired with
  ''' AddHandler. Some columns are LanleRix.ImageControls.DataGridViewImageAndTextColumn and the rest
  ''' are plain text columns. Any code that casts a column must match the declared type.
  ''' </summary>
  Private ColonnaDescrizioneOrganizzazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaAnnoRiferimento As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaNumeroChiamata As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneHardware As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaNomeContatto As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaTelefonoContatto As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaEMailContatto As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneContratto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizionePriorità As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneCopertura As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDataApertura As System.Windows.Forms.DataGridViewTextBoxColumn
  ''' <summary>
  ''' The operator-login columns for opening, assignment, suspension and closing all use the
  ''' image-and-text type, so every cast on them must target that type.
  ''' </summary>
  Private ColonnaLoginOperatoreApertura As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDataProssimaScadenza As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaStatoChiamata As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneGuasto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaNoteGuasto As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneGruppoSupporto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDataAssegnazione As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaLoginOperatoreAssegnazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaLoginOperatoreAssegnato As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneOperatoreAssegnato As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDataSospensione As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaLoginOperatoreSospensione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneSospensione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaNoteSospensione As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDataChiusura As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaLoginOperatoreChiusura As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneRiparazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaNoteRiparazione As System.Windows.Forms.DataGridViewTextBoxColumn
  ''' <summary>
  ''' The three flags are each split into an image-and-text description column and a plain text
  ''' notes column.
  ''' </summary>
  Private ColonnaDescrizioneFlag1 As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaNoteFlag1 As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneFlag2 As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaNoteFlag2 As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneFlag3 As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaNoteFlag3 As System.Windows.Forms.DataGridViewTextBoxColumn
  ''' <summary>
  ''' This column is a plain text column, so any number it shows appears only as cell text, with no
  ''' image beside it.
  ''' </summary>
  Private ColonnaMinutiSospensioneTotali As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
