Partial Class FormElencoHardwareEreditato351
    Inherits LanleRix.FormElencoHardwareEreditatoGenerico

    Friend WithEvents MenuStripHardwareControlloRemotoConnessione10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEstrai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareUnisciCon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareElimina As System.Windows.Forms.ToolStripMenuItem
End Class
