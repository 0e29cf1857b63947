Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoOggettoHardwareReteNomeDominio As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareReteNomeNetBIOS As ToolStripMenuItem

    Friend WithEvents MenuElementoOggettoHardwareFonia As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFoniaIMEI As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFoniaIMEI2 As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFoniaMSISDN As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFoniaPIN As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFoniaPUK As ToolStripMenuItem

    Friend WithEvents ToolStripMenuItem19 As ToolStripSeparator

    Friend WithEvents MenuElementoOggettoHardwareSoftware As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSoftwareSistemaOperativo As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSoftwareVersioneSistemaOperativo As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSoftwareServicePackSistemaOperativo As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSoftwareLinguaSistemaOperativo As ToolStripMenuItem

    Friend WithEvents MenuElementoOggettoHardwareHardware As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareVersioneBIOS As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareDataBIOS As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareMemoria As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessore As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessoreModelloCPU As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessoreNumeroCore As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessoreNumerovCPU As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU As ToolStripMenuItem

    Friend WithEvents MenuElementoOggettoHardwareFlag As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlagFlag1 As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlagFlag1Descrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlagFlag1Note As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlagFlag2 As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlagFlag2Descrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlagFlag2Note As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlagFlag3 As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlagFlag3Descrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlagFlag3Note As ToolStripMenuItem

    Friend WithEvents MenuElementoTicket As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketStato As ToolStripMenuItem

End Class
