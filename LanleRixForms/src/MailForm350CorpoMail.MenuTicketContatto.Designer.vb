Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoTicketContattoTelefoniTelefonoFax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoTelefoniTelefonoAbitazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoTelefoniTelefonoAbitazione2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoeMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoDipartimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoMatricolaAziendale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoCentriDiCostoCentroDiCosto1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoCentriDiCostoCentroDiCosto2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoCentriDiCostoCentroDiCosto3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoFlagFlag2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoFlagFlag3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoFlagFlag3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoFlagFlag3Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoTicketContattoPosizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoPosizioneDescrizioneArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoPosizioneDescrizioneSito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoPosizioneDescrizioneBuilding As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoPosizioneDescrizionePiano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoPosizioneDescrizioneRoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoAlternativo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoAlternativoDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoAlternativoTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoAlternativoeMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoAlternativoIndirizzo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoAlternativoNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketTipoProblema As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketTipoProblemaDescrizione1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketTipoProblemaDescrizione2 As System.Windows.Forms.ToolStripMenuItem
End Class
