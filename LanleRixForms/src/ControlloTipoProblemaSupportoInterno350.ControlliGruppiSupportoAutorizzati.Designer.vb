Partial Class ControlloTipoProblemaSupportoInterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

    Friend WithEvents CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents TabControlGruppiSupportoAutorizzati As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGruppiSupportoAutorizzatiAssegnazione As System.Windows.Forms.TabPage
    Friend WithEvents LabelGruppiSupportoAutorizzatiAssegnazione As System.Windows.Forms.Label
    Friend WithEvents TreeViewGruppiSupportoAutorizzatiAssegnazione As System.Windows.Forms.TreeView
    Friend WithEvents TabPageGruppiSupportoAutorizzatiChiusura As System.Windows.Forms.TabPage
    Friend WithEvents LabelGruppiSupportoAutorizzatiChiusura As System.Windows.Forms.Label
    Friend WithEvents TreeViewGruppiSupportoAutorizzatiChiusura As System.Windows.Forms.TreeView
    Friend WithEvents CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura As System.Windows.Forms.CheckBox
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiChiusura As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiAssegnazione As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPageGruppiSupportoAutorizzatiApprovazione As System.Windows.Forms.TabPage
    Friend WithEvents TreeViewGruppiSupportoAutorizzatiApprovazione As System.Windows.Forms.TreeView
    Friend WithEvents LabelGruppiSupportoAutorizzatiApprovazione As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione As System.Windows.Forms.CheckBox
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiApprovazione As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBoxIlTicketRichiedeApprovazioneEsplicita As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxIlTicketRichiedeApprovazioneNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents ControlloSelezioneGruppoSupportoPredefinito As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350_light
    Friend WithEvents RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxAssegnazioneIniziale As System.Windows.Forms.GroupBox
End Class
