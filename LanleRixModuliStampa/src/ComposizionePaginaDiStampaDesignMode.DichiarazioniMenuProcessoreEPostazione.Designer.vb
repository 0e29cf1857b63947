Partial Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessoreNumeroCore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessoreModelloCPU As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizioneArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizioneSito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizioneBuilding As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizionePiano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizioneRoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioDipartimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataQRCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareQRCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneIcona As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneUtenteAssociato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefono2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefonoMobile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefonoFax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefonoAbitazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefonoAbitazione2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneEMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneDipartimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag3 As System.Windows.Forms.ToolStripMenuItem
End Class
