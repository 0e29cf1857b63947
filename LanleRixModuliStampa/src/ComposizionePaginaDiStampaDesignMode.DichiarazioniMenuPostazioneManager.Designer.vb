Partial Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoPostazioneManagerTipo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerIcona As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerUtenteAssociato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefono2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefonoMobile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefonoFax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefonoAbitazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefonoAbitazione2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerEMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerDipartimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerMatricolaAziendale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerListaOggetti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag3Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerCentriDiCostoPrimoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerCentriDiCostoSecondoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerCentriDiCostoTerzoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoPostazioneManagerPosizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPosizioneArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPosizioneSito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPosizioneBuilding As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPosizionePiano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPosizioneRoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFineManager As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
End Class
