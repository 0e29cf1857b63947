Partial Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoPostazioneFlagFlag3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneFlagFlag3Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCentriDiCostoPrimoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCentriDiCostoSecondoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCentriDiCostoTerzoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoPostazionePosizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePosizioneArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePosizioneSito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePosizioneBuilding As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePosizionePiano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePosizioneRoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterprise As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag3Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoGlobaleDescrizioneOrganizzazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioIcona As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioUtenteAssociato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioTelefono As System.Windows.Forms.ToolStripMenuItem
End Class
