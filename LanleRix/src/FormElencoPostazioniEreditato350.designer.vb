Partial Class FormElencoPostazioniEreditato350
  Inherits FormElencoPostazioniEreditatoGenerico

  Public Sub New()
    InitializeComponent()
  End Sub

  'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Richiesto da Progettazione Windows Form
  Private components As System.ComponentModel.IContainer

  Friend WithEvents ContextMenuStripPostazioni As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents MenuStripPostazioniProprietà As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniTrova As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniTrasferisci As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniFiller3 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents MenuStripPostazioniAggiorna As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniFiller2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents MenuStripPostazioniElimina As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniEsporta As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniEsportaPostazione As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniEsportaPostazioneSalva As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniEsportaPostazioneInviaA As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniEsportaQuery As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MenuStripPostazioniEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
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

  Private SwControlloInizializzato As Boolean = False
  Private LogiXSP As LanleRix.StoredProcedures.SP
  Private Icone As LanleRix.IconeHardware.Icone
  Private ModuliComuni As LanleRix.ModuliComuni.ModuliComuni
  Private ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = Nothing
  Private TitoloFinestra As String = ""
  Private StringaCountSQL As String = ""
  Private StringaQuerySQL As String = ""
  Private StringaFromSQL As String = ""
  Private StringaJoinSQL As String = ""
  Private StringaWhereSQL As String = ""
  Private StringaOrderSQL As String = ""
  Private SwSelectWithDistinct As Boolean = False
  Private PuntatoreAsset As LanleRix.Struttura.Asset
  Private ColonnaDescrizioneOrganizzazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneArea As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneSito As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneBuilding As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizionePiano As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneRoom As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizionePostazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaLoginOperatoreModifica As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDataModifica As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaTelefono As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaEMail As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaUtenteDominio As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaNotePostazione As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaTelefono2 As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaTelefonoAbitazione As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaTelefonoAbitazione2 As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaTelefonoMobile As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaTelefonoFax As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneCentroCosto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneCentroSubCosto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneCentroSubSubCosto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneFlag1Postazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaNoteFlag1Postazione As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneFlag2Postazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaNoteFlag2Postazione As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneFlag3Postazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaNoteFlag3Postazione As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneTipoPostazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaAttivaAssistenza As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDescrizioneFornitoreSupporto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneContratto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizionePriorità As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneCopertura As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneTipoSupporto1 As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneTipoSupporto2 As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneGruppoSupporto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaAttivaAggiornamentoAutomatico As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDataUltimoAggiornamentoAutomatico As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaDipartimento As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaPostazioneManager As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaMatricolaAziendale As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaMostraInRubrica As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaPrefisso As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ColonnaRuolo As System.Windows.Forms.DataGridViewTextBoxColumn
  Private ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar
  Private ProgressBarMaximumSalvato As Integer = 0
  Private SwMostraSchedaAutomatica As Boolean = False
  Private SwRichiestaChiusuraForm As Boolean = False
  Private TabellaPostazioni As TabellaPostazioni
End Class
