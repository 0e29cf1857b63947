Partial Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoInternoChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioPrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioRuolo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazionePrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneRuolo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerPrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerRuolo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioRuolo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataPrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataRuolo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator

End Class
