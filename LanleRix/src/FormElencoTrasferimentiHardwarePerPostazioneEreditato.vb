' Holds the state of a form, built on
' FormElencoTrasferimentiHardwarePerPostazioneEreditatoGenerico, that shows hardware transfer
' records in grid columns. The state covers a context menu, a source ("Da") and destination ("A")
' location chain, grid columns, a progress bar and flags. The constructor runs
' InitializeComponent, and the Dispose override releases the components container before handing
' off to the base class.
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.Misc
Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Security.Cryptography.X509Certificates
Imports LanleRix.ModuliStampa
Imports System.Drawing.Printing

Partial Public Class FormElencoTrasferimentiHardwarePerPostazioneEreditato
    Inherits FormElencoTrasferimentiHardwarePerPostazioneEreditatoGenerico

#Region "Icona Controls Designer"
    ''' <summary>
    ''' WithEvents lets procedures attach to these menu items through Handles clauses. Assigning a
    ''' new item to one of these fields moves those handlers onto the new item.
    ''' </summary>
    Friend WithEvents ContextMenuStripTrasferimentiHardwarePerPostazione As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneFiltra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separators only split the menu into groups. The two Filler separators bracket the Trova
    ''' submenu items.
    ''' </summary>
    Friend WithEvents MenuStripTrasferimentiPostazioneFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioneFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina As System.Windows.Forms.ToolStripMenuItem
#End Region

    ''' <summary>
    ''' Container for designer-created components. Dispose releases it only when it is not Nothing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Starts False on every new instance and is changed only by code that reads the control state.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    ''' <summary>
    ''' Starts as Nothing, so code using it must assign it first or check for Nothing.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' Unlike the query string below it, this field has no initializer, so it is Nothing until
    ''' assigned.
    ''' </summary>
    Private StringaCountSQL_internal As String
    Private StringaQuerySQL_internal As String = ""
    Private PuntatoreAsset_internal As Asset
    ''' <summary>
    ''' Guid fields start as Guid.Empty until assigned, so an unassigned identifier cannot be told
    ''' apart from an explicit Guid.Empty.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' The six "Da" identifiers from area down to workstation mirror the six "A" identifiers that
    ''' follow, one pair per level of the location chain.
    ''' </summary>
    Private SIDAreaDa_internal As Guid
    Private SIDSitoDa_internal As Guid
    Private SIDBuildingDa_internal As Guid
    Private SIDPianoDa_internal As Guid
    Private SIDRoomDa_internal As Guid
    Private SIDPostazioneDa_internal As Guid
    Private SIDAreaA_internal As Guid
    Private SIDSitoA_internal As Guid
    Private SIDBuildingA_internal As Guid
    Private SIDPianoA_internal As Guid
    Private SIDRoomA_internal As Guid
    Private SIDPostazioneA_internal As Guid
    Private SIDHardware_internal As Guid
    Private CausaleTrasferimento_internal As String = ""
    Private LoginOperatoreModifica_internal As String = ""
    ''' <summary>
    ''' Without an assignment this holds DateTime's default value, its minimum.
    ''' </summary>
    Private DataModifica_internal As DateTime
    ''' <summary>
    ''' Kept separate from the Da and A workstation fields, so the current workstation can differ
    ''' from both ends of a transfer.
    ''' </summary>
    Private SIDPostazioneCorrente_internal As Guid
    ''' <summary>
    ''' Field initializers run after the base constructor and before the body of New, so these
    ''' column objects exist before InitializeComponent runs.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneHardware_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneAreaCaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneSitoCaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneBuildingCaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizionePianoCaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneRoomCaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizionePostazioneCaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    ''' <summary>
    ''' The Scaricamento columns mirror the Caricamento columns one for one, level by level.
    ''' </summary>
    Private ColonnaDescrizioneAreaScaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneSitoScaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneBuildingScaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizionePianoScaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneRoomScaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizionePostazioneScaricamento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn()
    ''' <summary>
    ''' Causale, operator login and date use plain text columns, while the descriptive columns above
    ''' use the image-and-text column type.
    ''' </summary>
    Private ColonnaCausaleCaricamento_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    Private ColonnaCausaleScaricamento_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    Private ColonnaLoginOperatoreCaricamento_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    Private ColonnaDataCaricamento_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    Private ColonnaLoginOperatoreScaricamento_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    Private ColonnaDataScaricamento_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Holds an integer apart from the progress bar's own Maximum property, so a maximum can be
    ''' kept and restored separately from the bar.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0
    ''' <summary>
    ''' Starts False. It is a separate flag from SwControlloInizializzato_internal.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False
    Private TabellaTrasferimentiHardwarePerPostazioneInterno_internal As TabellaTrasferimentiHardwarePerPostazione

    ''' <summary>
    ''' Builds the form through InitializeComponent once the field initializers have created the
    ''' grid columns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' disposing is True on an explicit Dispose call and False on a finalizer call.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit Dispose, and skipped when it
        ' was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called in every case and after the local cleanup, so the base class releases its own
        ' resources last.
        MyBase.Dispose(disposing)
    End Sub
End Class
