Partial Class FormElencoHardwareEreditato300
    Inherits FormElencoHardwareEreditatoGenerico

    Friend WithEvents MenuStripHardwareEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareListaTrasferimenti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrovaAccessori As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrovaAccessoriOvunque As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareLayoutElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione09 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareElimina As System.Windows.Forms.ToolStripMenuItem

End Class
