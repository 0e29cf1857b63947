Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoTicketUltimaCondivisioneTelefoniTelefonoMobile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneTelefoniTelefonoFax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneEMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneDipartimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneMatricolaAziendale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneFlagFlag2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneFlagFlag3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneFlagFlag3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneFlagFlag3Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoTicketUltimaCondivisionePosizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisionePosizioneDescrizioneArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisionePosizioneDescrizioneSito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisionePosizioneDescrizioneBuilding As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisionePosizioneDescrizionePiano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisionePosizioneDescrizioneRoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketServiziAccessori As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoDescrizioneServizio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioPrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioRuolo As System.Windows.Forms.ToolStripMenuItem
End Class
