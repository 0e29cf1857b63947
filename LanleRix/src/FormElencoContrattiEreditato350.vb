' A contract list window built on a generic inherited list form. It adds a right-click menu for
' the contract grid with these entries: properties, find, refresh, export of the object or the
' query (save or send to), column management with saved layouts (save, apply, delete), extract,
' merge-with and delete. Private fields hold this instance's state: SQL clause strings, references
' to the grid columns, a progress bar with a saved maximum, and several Boolean switches. Designer
' resources are released through the overridden Dispose before the base form cleans up.
Partial Public Class FormElencoContrattiEreditato350
  Inherits FormElencoContrattiEreditatoGenerico

#Region " Codice generato da Progettazione Windows Form "

  'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    ' Dispose(True) comes from an explicit Dispose call, and only then are managed components
    ' released. During finalization (False) they may already be finalized, so they are left alone.
    If disposing Then
      ' components stays Nothing when the designer created no container-owned components, so the
      ' check avoids a NullReferenceException.
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    ' The base call runs after the container is released, so the inherited form frees its own
    ' handles and controls last, whichever branch ran above.
    MyBase.Dispose(disposing)
  End Sub

  'Richiesto da Progettazione Windows Form
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' With WithEvents, any method in this partial class that has a Handles clause on these fields
  ''' attaches when the field is assigned and detaches when it is reassigned.
  ''' </summary>
  Friend WithEvents ContextMenuStripContratti As System.Windows.Forms.ContextMenuStrip

  Friend WithEvents MenuStripContrattiProprietà As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiTrova As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiFiller1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents MenuStripContrattiAggiorna As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiFiller4 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents MenuStripContrattiEsporta As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiEsportaOggetto As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiEsportaOggettoSalva As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiEsportaOggettoInviaA As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiEsportaQuery As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiColonne As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiColonneGestisci As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiFiller2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents MenuStripContrattiColonneLayout As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiColonneLayoutSalva As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripoContrattiFiller5 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents MenuStripContrattiColonneLayoutApplica As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiColonneLayoutElimina As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiEstrai As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents MenuStripContrattiUnisciCon As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripContrattiElimina As System.Windows.Forms.ToolStripMenuItem
#End Region

  ''' <summary>
  ''' The base constructor runs first, so the inherited form is fully set up before
  ''' InitializeComponent creates and wires the menu items declared above.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    InitializeComponent()
  End Sub
  Private SwControlloInizializzato_internal As Boolean = False

  Private LogiXSP_internal As LanleRix.StoredProcedures.SP
  Private Icone_internal As LanleRix.IconeHardware.Icone
  Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

  ''' <summary>
  ''' CType(0, ...) starts the setting at the enumeration value whose underlying number is zero. If
  ''' no member is defined as zero, it is still a valid but unnamed value.
  ''' </summary>
  Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix = CType(0, LanleRix.StoredProcedures.ConfigurazioneLanleRix)

  ''' <summary>
  ''' Starts as an empty string rather than Nothing, so its Length can be read safely before any
  ''' title is assigned.
  ''' </summary>
  Private TitoloFinestra_internal As String = ""

  Private PuntatoreStruttura_internal As LanleRix.Struttura.Asset

  ''' <summary>
  ''' The SQL clauses are held as separate strings, each starting empty rather than Nothing, so each
  ''' one can be reassigned on its own. Length checks and comparisons also work on them before the
  ''' first assignment.
  ''' </summary>
  Private StringaCountSQL_internal As String = ""
  Private StringaQuerySQL_internal As String = ""
  Private StringaFromSQL_internal As String = ""
  Private StringaJoinSQL_internal As String = ""
  Private StringaWhereSQL_internal As String = ""
  Private StringaOrderSQL_internal As String = ""
  ''' <summary>
  ''' A Boolean kept next to the query strings. It defaults to False, so a plain SELECT is the
  ''' starting state until this field is set.
  ''' </summary>
  Private SwSelectWithDistinct_internal As Boolean = False

  ''' <summary>
  ''' The first three description columns use the application's image-and-text column type. Every
  ''' other column below is a standard text-box column.
  ''' </summary>
  Private ColonnaDescrizioneOrganizzazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneFornitore_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneContratto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaSwDisabled_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaTipoContratto_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDataScadenzaContratto_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaNumeroTicketMax_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaNumeroTicketUsati_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaConsentiSospensioneTicket_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaConsentiTicketDipendenti_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaConsentiAnnullamentoTicket_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaMinutiPerAnnullamentoTicket_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaConsentiRiaperturaTicket_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaMinutiPerRiaperturaTicket_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaConsentiLavorazioneTicketMultipla_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaConsentiInserimentoManualeMinutiLavorati_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaConsentiInserimentoManualeMinutiLavoratiMinutiMax_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaConsentiValutazioneTicket_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaMinutiPerValutazioneTicket_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaNoteContratto_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaLoginOperatoreModifica_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDataModifica_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaLoginOperatoreCreazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDataCreazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn

  ''' <summary>
  ''' Nothing until a ProgressBar instance is assigned, so any access before that fails.
  ''' </summary>
  Private ProgressBarCaricamentoDati_internal As System.Windows.Forms.ProgressBar
  ''' <summary>
  ''' Storage for a progress bar Maximum value, starting at 0.
  ''' </summary>
  Private ProgressBarMaximumSalvato_internal As Integer = 0

  Private SwRichiestaChiusuraForm_internal As Boolean = False

  Private SwMostraSchedaAutomatica_internal As Boolean = False

  ''' <summary>
  ''' Holds the contract table object for this form instance. It is Nothing until assigned.
  ''' </summary>
  Private TabellaContratti_internal As TabellaContratti

End Class
