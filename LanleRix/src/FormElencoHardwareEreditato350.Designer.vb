Partial Class FormElencoHardwareEreditato350
    Inherits FormElencoHardwareEreditatoGenerico

    Friend WithEvents MenuStripHardwareAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareTrasferisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareScarica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareApriChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareEsporta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemoto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoTelnet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoHTTP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoHTTPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoPING As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoFTP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaOggettoSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaOggettoInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareListaTrasferimenti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrovaAccessori As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrovaAccessoriOvunque As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareColonneLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareColonneLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareColonneLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareColonneLayoutElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione09 As System.Windows.Forms.ToolStripMenuItem
End Class
