Partial Public Class FormElencoChiamateEreditato351
    Inherits LanleRix.FormElencoChiamateEreditatoGenerico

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
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripChiamateElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateAssegnazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateAssegnazionePrendiInCarico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateLavorazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateLavorazioneAvvia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateLavorazioneArresta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateAssegnazioneAssegnaAUnOperatore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateSospensione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateSospensioneSospendi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateSospensioneRiattiva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateChiusuraChiudi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateChiusuraRiapri As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateApprovazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateApprovazioneApprova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateApprovazioneDisapprovaEChiudi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateAnnullamento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateAnnullamentoAnnulla As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateAnnullamentoRipristina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateApprovazioneRimuoviApprovazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripChiamateApprovazioneRimuoviDisapprovazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripChiamateTrovaOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateEstrai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripChiamateUnisciCon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripChiamateAggiorna As System.Windows.Forms.ToolStripMenuItem
End Class
