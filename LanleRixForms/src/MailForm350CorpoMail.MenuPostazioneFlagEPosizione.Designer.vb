Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoPostazioneManagerFlagFlag3 As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag3Descrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag3Note As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents MenuElementoPostazioneManagerPosizione As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPosizioneArea As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPosizioneSito As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPosizioneBuilding As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPosizionePiano As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPosizioneRoom As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneDipartimento As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneMatricolaAziendale As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripSeparator
    Friend WithEvents MenuElementoPostazioneNote As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCentriDiCosto As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCentriDiCostoCentroDiCosto1 As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCentriDiCostoCentroDiCosto2 As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCentriDiCostoCentroDiCosto3 As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlag As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag1 As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag1Descrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag1Note As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag2 As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag2Descrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag2Note As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag3 As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag3Descrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag3Note As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripSeparator
    Friend WithEvents MenuElementoPostazionePosizione As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePosizioneArea As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePosizioneSito As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePosizioneBuilding As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePosizionePiano As ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePosizioneRoom As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardware As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareDescrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareDescrizioneEstesa As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareNote As ToolStripMenuItem
End Class
