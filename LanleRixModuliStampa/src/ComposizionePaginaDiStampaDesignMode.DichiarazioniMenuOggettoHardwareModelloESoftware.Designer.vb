Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoOggettoHardwareModelloTipoHardware As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloProduttoreHardware As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloModelloHardware As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloModelloHardwareModello As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloModelloHardwarePartNumber As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloModelloHardwareNote As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloImmagineOggetto As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareRete As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareReteNomeDominio As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareReteNomeNetBIOS As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareReteIndirizzoMAC As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareReteIndirizzoIPv4 As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareReteIndirizzoIPv6 As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFonia As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFoniaIMEI As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFoniaPUK As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFoniaMSISDN As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardwareSoftware As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSoftwareSistemaOperativo As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSoftwareVersione As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSoftwareServicePack As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSoftwareLingua As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardwareSoftwareApplicazioni As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardware As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareVersioneBIOS As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareDataBIOS As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareMemoriaRAM As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardwareHardwareComponenti As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareComponentiUnaColonna As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareComponentiDueColonne As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlag As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFlagFlag1 As ToolStripMenuItem
End Class
