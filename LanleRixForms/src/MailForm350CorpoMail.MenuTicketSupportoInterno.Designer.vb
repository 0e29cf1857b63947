Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoPostazionePrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneRuolo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerRuolo As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents MenuElementoOggettoHardwareProprietarioPrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioRuolo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoPrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoRuolo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateRiattivazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateRiattivazioneDataRiattivazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoApertura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAperturaOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAperturaOperatoreImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoApprovazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoApprovazioneOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoSospensione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoSospensioneOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoRiattivazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoRiattivazioneOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoChiusuraOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoModifica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoModificaOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
End Class
