' A list window for workstations: a partial Windows Forms class that inherits
' FormElencoPostazioniEreditatoGenerico and declares a context menu tree, helper objects, SQL
' query fragments, grid column references, a progress bar, state flags and a TabellaPostazioni
' reference. The constructor runs InitializeComponent. Dispose releases the components container,
' but only on an explicit dispose, and then always hands off to the base form. Every private field
' starts as Nothing, an empty string, False or 0 until other code of the class assigns it.
Partial Public Class FormElencoPostazioniEreditato351
    Inherits FormElencoPostazioniEreditatoGenerico

    ''' <summary>
    ''' No field of this class gets an initializer value from the constructor. Until
    ''' InitializeComponent returns, the WithEvents menu fields below are still Nothing, so any
    ''' setup added here must come after that call.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only when disposing is True, which means an explicit Dispose
        ' call rather than finalization. The Nothing check keeps a form whose container was never
        ' created from throwing.
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs on both paths and after the container, so the inherited form
        ' cleans up its own resources last.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The context menu and its items are declared WithEvents, so handler methods can attach to
    ''' their events with Handles clauses.
    ''' </summary>
    Friend WithEvents ContextMenuStripPostazioni As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripPostazioniProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniTrasferisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniFiller3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniElimina As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Export branches into two sub-items, one for the selected workstation and one for the query.
    ''' Each of those offers the same pair of actions: a save item and a send-to item.
    ''' </summary>
    Friend WithEvents MenuStripPostazioniEsporta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaPostazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaPostazioneSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaPostazioneInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The columns item holds a manage entry and a layout submenu. That submenu has save, apply and
    ''' delete entries, and separators split them into groups.
    ''' </summary>
    Friend WithEvents MenuStripPostazioniColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniColonneLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniColonneLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniColonneLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniColonneLayoutElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniUscita As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniApriChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniFiller4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniEstrai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniUnisciCon As System.Windows.Forms.ToolStripMenuItem
#Region "Dichiarazione delle variabili"

    ''' <summary>
    ''' These helper object references have no initializer, so they stay Nothing until code
    ''' elsewhere in the class assigns them.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As LanleRix.IconeHardware.Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix = 0
    ''' <summary>
    ''' The window title starts as an empty string rather than Nothing, so string operations on it
    ''' do not need a null check.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' The SQL statement is kept as separate fragments: count, select list, FROM, JOIN, WHERE and
    ''' ORDER. Each one starts empty, so one fragment can be replaced without rebuilding the others.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaQuerySQL_internal As String = ""
    Private StringaFromSQL_internal As String = ""
    Private StringaJoinSQL_internal As String = ""
    Private StringaWhereSQL_internal As String = ""
    Private StringaOrderSQL_internal As String = ""
    ''' <summary>
    ''' This switch for selecting with DISTINCT is kept apart from the text fragments and starts off
    ''' as False.
    ''' </summary>
    Private SwSelectWithDistinct_internal As Boolean = False
    ''' <summary>
    ''' The asset reference is declared without a value, so it is Nothing until assigned.
    ''' </summary>
    Private PuntatoreAsset_internal As LanleRix.Struttura.Asset
    ''' <summary>
    ''' The descriptive lookup columns and the manager column use the image-and-text column type.
    ''' Plain values such as phones, dates, notes and switches use ordinary text box columns.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneArea_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSito_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuilding_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePiano_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoom_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    ''' <summary>
    ''' The columns for the modifying operator's login and the modification date hold change
    ''' information for each row.
    ''' </summary>
    Private ColonnaLoginOperatoreModifica_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataModifica_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaTelefono_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaEMail_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaUtenteDominio_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaNotePostazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaTelefono2_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaTelefonoAbitazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaTelefonoAbitazione2_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaTelefonoMobile_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaTelefonoFax_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneCentroCosto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubCosto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubSubCosto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneFlag1Postazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag1Postazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag2Postazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag2Postazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag3Postazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag3Postazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneTipoPostazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    ''' <summary>
    ''' The support columns come in two kinds. The active flags use text box columns, while the
    ''' supplier, contract, priority, coverage, support type and support group columns use the
    ''' image-and-text type.
    ''' </summary>
    Private ColonnaAttivaAssistenza_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFornitoreSupporto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneContratto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePriorità_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCopertura_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoSupporto1_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoSupporto2_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneGruppoSupporto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Both the automatic update switch and its last update date are plain text columns.
    ''' </summary>
    Private ColonnaAttivaAggiornamentoAutomatico_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataUltimoAggiornamentoAutomatico_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDipartimento_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaPostazioneManager_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaMatricolaAziendale_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaMostraInRubrica_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaPrefisso_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaRuolo_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataScadenzaElemento_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaSwPostazionePredefinita_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaSIP_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' The data loading progress bar is paired with ProgressBarMaximumSalvato_internal, which keeps
    ''' a saved maximum and starts at 0.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' The initialization switch starts as False when the form is constructed.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private ProgressBarMaximumSalvato_internal As Int32 = 0
    ''' <summary>
    ''' The switch for showing the record automatically defaults to False.
    ''' </summary>
    Private SwMostraSchedaAutomatica_internal As Boolean = False
    ''' <summary>
    ''' The close request switch starts as False when the form is created.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False
#End Region
    ''' <summary>
    ''' The workstation table reference sits outside the variables region and has no initializer, so
    ''' it stays Nothing until assigned.
    ''' </summary>
    Private TabellaPostazioni_internal As TabellaPostazioni
End Class
