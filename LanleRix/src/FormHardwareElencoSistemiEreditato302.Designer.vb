<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormHardwareElencoSistemiEreditato302
    Inherits LanleRix.FormMDIChildGenerico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ContextMenuStripSistemiHardware As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripSistemiHardwareMostraElementi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripSistemiHardwareAggiorna As System.Windows.Forms.ToolStripMenuItem

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormHardwareElencoSistemiEreditato302))
        Me.ContextMenuStripSistemiHardware = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripSistemiHardwareMostraElementi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripSistemiHardwareAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripSistemiHardware.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripSistemiHardware
        '
        Me.ContextMenuStripSistemiHardware.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripSistemiHardwareMostraElementi, Me.MenuStripSistemiHardwareAggiorna})
        Me.ContextMenuStripSistemiHardware.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripSistemiHardware, "ContextMenuStripSistemiHardware")
        '
        'MenuStripSistemiHardwareMostraElementi
        '
        resources.ApplyResources(Me.MenuStripSistemiHardwareMostraElementi, "MenuStripSistemiHardwareMostraElementi")
        Me.MenuStripSistemiHardwareMostraElementi.Image = My.Resources.ICONA_MOSTRA_ANTEPRIMA
        Me.MenuStripSistemiHardwareMostraElementi.Name = "MenuStripSistemiHardwareMostraElementi"
        '
        'MenuStripSistemiHardwareAggiorna
        '
        Me.MenuStripSistemiHardwareAggiorna.Image = My.Resources.ICONA_AGGIORNA
        Me.MenuStripSistemiHardwareAggiorna.Name = "MenuStripSistemiHardwareAggiorna"
        resources.ApplyResources(Me.MenuStripSistemiHardwareAggiorna, "MenuStripSistemiHardwareAggiorna")
        '
        'FormHardwareElencoSistemiEreditato302
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormHardwareElencoSistemiEreditato302"
        Me.ContextMenuStripSistemiHardware.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
