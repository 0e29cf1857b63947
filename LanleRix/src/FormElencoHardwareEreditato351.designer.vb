Partial Class FormElencoHardwareEreditato351
    Inherits LanleRix.FormElencoHardwareEreditatoGenerico

    Friend WithEvents MenuStripHardwareAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareTrasferisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareScarica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareApriChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareEsporta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemoto As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoTelnet As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoHTTP As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoHTTPS As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoPING As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoFiller1 As ToolStripSeparator
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione01 As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione02 As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione03 As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione04 As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione05 As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione06 As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoFTP As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaOggettoSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaOggettoInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareListaTrasferimenti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrovaAccessori As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrovaAccessoriOvunque As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareColonne As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareColonneGestisci As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents MenuStripHardwareColonneLayout As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareColonneLayoutSalva As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents MenuStripHardwareColonneLayoutApplica As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareColonneLayoutElimina As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione07 As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione08 As ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione09 As ToolStripMenuItem
End Class
