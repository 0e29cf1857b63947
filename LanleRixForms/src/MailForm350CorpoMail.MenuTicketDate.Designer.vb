Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoTicketAnnoRiferimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketNumeroChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketOggettoTipoOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketOggettoDescrizioneOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketOggettoDescrizioneEstesaOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateApertura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateAperturaDataApertura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateAssegnazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateAssegnazioneDataPrimaAssegnazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateAssegnazioneDataAssegnazioneCorrente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateAssegnazioneDataLimitePrimaAssegnazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateAssegnazioneStatoPrimaAssegnazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateLavorazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateLavorazioneDataPrimaLavorazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateLavorazioneDataLavorazioneCorrente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateLavorazioneDataLimitePrimaLavorazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateLavorazioneStatoPrimaLavorazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateSospensione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateSospensioneDataSospensione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateChiusuraDataChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateChiusuraDataLimiteChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateChiusuraStatoChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateValutazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateValutazioneDataValutazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateModifica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateModificaDataModifica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContatto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoTipo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoUtenteAssociato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoTelefoni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoTelefoniTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoTelefoniTelefono2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoTelefoniTelefonoMobile As System.Windows.Forms.ToolStripMenuItem
End Class
