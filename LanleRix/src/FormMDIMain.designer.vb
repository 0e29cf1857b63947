Partial Class FormMDIMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Asset As LanleRix.Struttura.Asset
    Friend WithEvents Asset1 As LanleRix.Struttura.Asset
    Friend WithEvents StrisciaMenuPrincipale As System.Windows.Forms.MenuStrip
    Friend WithEvents MainMenuStripFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripFinestre As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripFinestreCascata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripFinestreAffiancaOrizzontalmente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripFinestreAffiancaVerticalmente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripFinestreDisponiIcone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripAiuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripAiutoGuida As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripAiutoSommario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripAiutoIndice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripAiutoCerca As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripAiutoFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MainMenuStripFileNuovaConnessione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumenti As System.Windows.Forms.ToolStripMenuItem

End Class
