' Declares the designer-side half of a workstation list form built on a generic inherited list
' form. It holds the context menu items raised through WithEvents, the SQL text for counting and
' querying rows with two fallback levels of each, and the grid columns created per instance. It
' also keeps progress and state flags. The constructor runs InitializeComponent before anything
' else, and Dispose releases the component container before handing off to the base form.
Option Explicit On
Option Strict On

Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoPostazioniEreditato302
    Inherits FormElencoPostazioniEreditatoGenerico

    ''' <summary>
    ''' Friend WithEvents lets Handles clauses in the other partial halves bind to these items;
    ''' assigning a new object to a field moves that handler wiring to the new object.
    ''' </summary>
    Friend WithEvents ContextMenuStripPostazioni As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripPostazioniProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniTrasferisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsporta As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Export is split into a workstation branch and a query branch, each with its own save and
    ''' send-to leaf items.
    ''' </summary>
    Friend WithEvents MenuStripPostazioniEsportaPostazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaPostazioneSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaPostazioneInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Layout items for saving, applying and deleting a grid layout; the ToolStripMenuItem1
    ''' separator sits between save and the other two.
    ''' </summary>
    Friend WithEvents MenuStripPostazioniLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniLayoutElimina As System.Windows.Forms.ToolStripMenuItem

    'The ComponentModel.IContainer holds the components for the container.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Starts False so code can tell whether the control set-up has already run for this instance.
    ''' </summary>
    Dim SwControlloInizializzato As Boolean = False
    Dim LogiXSP As StoredProcedures.SP
    Dim Icone As IconeHardware.Icone
    Dim ModuliComuni As ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Option Strict forbids assigning an Integer to an enum implicitly, so the zero is converted
    ''' with CType; the field starts at the enum value whose underlying number is 0.
    ''' </summary>
    Dim ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix = CType(0, StoredProcedures.ConfigurazioneLanleRix)
    Dim TitoloFinestra As String = ""
    ''' <summary>
    ''' Count and query SQL each come as three strings, a primary and two fallback levels, all
    ''' starting empty rather than Nothing so string operations on them need no null check.
    ''' </summary>
    Dim StringaCountSQL As String = ""
    Dim StringaCountSQLFallBackPrimoLivello As String = ""
    Dim StringaCountSQLFallBackSecondoLivello As String = ""
    Dim StringaQuerySQL As String = ""
    Dim StringaQuerySQLFallBackPrimoLivello As String = ""
    Dim StringaQuerySQLFallBackSecondoLivello As String = ""
    Dim PuntatoreAsset As Struttura.Asset

    'Definizione delle colonne dinamiche
    Dim ColonnaDescrizioneOrganizzazione As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Every form instance creates its own column objects, so two open forms never share a
    ''' DataGridView column; hierarchy and flag descriptions use the image-and-text column type.
    ''' </summary>
    Dim ColonnaDescrizioneArea As New DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneSito As New DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneBuilding As New DataGridViewImageAndTextColumn
    Dim ColonnaDescrizionePiano As New DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneRoom As New DataGridViewImageAndTextColumn
    Dim ColonnaDescrizionePostazione As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Plain values such as audit data, phones, e-mail and notes use ordinary text box columns.
    ''' </summary>
    Dim ColonnaLoginOperatoreModifica As New DataGridViewTextBoxColumn
    Dim ColonnaDataModifica As New DataGridViewTextBoxColumn
    Dim ColonnaTelefono As New DataGridViewTextBoxColumn
    Dim ColonnaEMail As New DataGridViewTextBoxColumn
    Dim ColonnaUtenteDominio As New DataGridViewTextBoxColumn
    Dim ColonnaNotePostazione As New DataGridViewTextBoxColumn
    Dim ColonnaTelefono2 As New DataGridViewTextBoxColumn
    Dim ColonnaTelefonoAbitazione As New DataGridViewTextBoxColumn
    Dim ColonnaTelefonoAbitazione2 As New DataGridViewTextBoxColumn
    Dim ColonnaTelefonoMobile As New DataGridViewTextBoxColumn
    Dim ColonnaTelefonoFax As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneCentroCosto As New DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneCentroSubCosto As New DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneCentroSubSubCosto As New DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneFlag1Postazione As New DataGridViewImageAndTextColumn
    Dim ColonnaNoteFlag1Postazione As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneFlag2Postazione As New DataGridViewImageAndTextColumn
    Dim ColonnaNoteFlag2Postazione As New DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneFlag3Postazione As New DataGridViewImageAndTextColumn
    Dim ColonnaNoteFlag3Postazione As New DataGridViewTextBoxColumn

    Dim ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Keeps a progress bar maximum so it can be restored afterwards; it stays 0 until something
    ''' stores a value.
    ''' </summary>
    Dim ProgressBarMaximumSalvato As Integer = 0

    Dim SwMostraSchedaAutomatica As Boolean = False

    ''' <summary>
    ''' Starts False and marks that closing the form has been requested.
    ''' </summary>
    Dim SwRichiestaChiusuraForm As Boolean = False
    Dim TabellaPostazioniInterno As TabellaPostazioni

    ''' <summary>
    ''' InitializeComponent must run first so the designer-created controls exist before any other
    ''' code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Dispose overloads the Dispose method (defined in System.ComponentModel.
    ' Component) to dispose the components in the container. Using Dispose, 
    'the resources used by the component are made available for garbage 
    'collection and so that neither the container nor its components linger 
    'in memory.

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only when disposing is True; on the finaliser path the managed
        ' components may already have been collected.
        If disposing Then
            If Not (components Is Nothing) Then components.Dispose()
        End If

        ' The base call runs on both paths so the inherited form releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
