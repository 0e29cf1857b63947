Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoTicketTipoProblemaDescrizione3 As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketTipoProblemaTitolo As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketTipoProblemaNote As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInterno As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto1 As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto2 As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoDescrizioneGruppoSupporto As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem112 As ToolStripSeparator
    Friend WithEvents MenuElementoTicketSupportoEsterno As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoFornitore As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoFornitoreDescrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoFornitoreIndirizzo As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoFornitoreTelefono As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoFornitoreeMail As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoFornitoreSitoWeb As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoFornitoreNote As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoContratto As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoContrattoDescrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoContrattoDataScadenza As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoContrattoTicketRimanenti As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoContrattoNote As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoPriorità As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoPrioritàDescrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaAssegnazione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaLavorazione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoPrioritàMinutiChiusura As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoCopertura As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoEsternoCoperturaDescrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketValutazione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketValutazioneVoto As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketValutazioneNote As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketFlag As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketFlagFlag1 As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketFlagFlag1Descrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketFlagFlag1Note As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketFlagFlag2 As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketFlagFlag2Descrizione As ToolStripMenuItem
End Class
