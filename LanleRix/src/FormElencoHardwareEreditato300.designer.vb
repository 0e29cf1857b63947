Partial Class FormElencoHardwareEreditato300
    Inherits LanleRix.FormElencoHardwareEreditatoGenerico

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Control Board Hardware "

    Friend WithEvents ContextMenuStripHardware As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripHardwareProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller1 As System.Windows.Forms.ToolStripSeparator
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

#End Region

End Class
