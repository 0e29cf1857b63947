Partial Class FormMDIMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents MainMenuStripStrumentiImportaDatiEsterni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumentiOpzioni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripFileFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MainMenuStripFileSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumentiFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonStruttura As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonNuovaConnessione As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonOpzioni As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonMostraGrafico As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSalvaTabella As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonCerca As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonAnteprimaDiStampa As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBottoni As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonApri As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MainMenuStripVisualizza As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripVisualizzaCerca As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripVisualizzaFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MainMenuStripVisualizzaMostraGrafico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripVisualizzaAnteprimaDiStampa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStripFileFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MainMenuStripFileEsci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripComboBoxFontCorrente As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripTextBoxDimensioneFont As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripButtonBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButtonAllineamentoOrizzontale As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemAllineamentoSinistra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAllineamentoCentro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAllineamentoDestra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButtonAllineamentoVerticale As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemAllineamentoAlto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAllineamentoMedio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAllineamentoBasso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonBorder As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonForegroundColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonBackgroundColor As System.Windows.Forms.ToolStripButton
End Class
