<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoLogConnettoreRALBETO250
    Inherits FormMDIChildGenerico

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

    Friend WithEvents ContextMenuStripBrariDex As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripBrariDexAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripBrariDexFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripBrariDexCancellaLog As System.Windows.Forms.ToolStripMenuItem

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoLogConnettoreRALBETO250))
        Me.ContextMenuStripBrariDex = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripBrariDexAggiorna = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripBrariDexFiller1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripBrariDexCancellaLog = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripBrariDex.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripBrariDex
        '
        Me.ContextMenuStripBrariDex.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripBrariDexAggiorna, Me.MenuStripBrariDexFiller1, Me.MenuStripBrariDexCancellaLog})
        Me.ContextMenuStripBrariDex.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripBrariDex, "ContextMenuStripBrariDex")
        '
        'MenuStripBrariDexAggiorna
        '
        Me.MenuStripBrariDexAggiorna.Image = Global.LanleRix.My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripBrariDexAggiorna.Name = "MenuStripBrariDexAggiorna"
        resources.ApplyResources(Me.MenuStripBrariDexAggiorna, "MenuStripBrariDexAggiorna")
        '
        'MenuStripBrariDexFiller1
        '
        Me.MenuStripBrariDexFiller1.Name = "MenuStripBrariDexFiller1"
        resources.ApplyResources(Me.MenuStripBrariDexFiller1, "MenuStripBrariDexFiller1")
        '
        'MenuStripBrariDexCancellaLog
        '
        Me.MenuStripBrariDexCancellaLog.Name = "MenuStripBrariDexCancellaLog"
        resources.ApplyResources(Me.MenuStripBrariDexCancellaLog, "MenuStripBrariDexCancellaLog")
        '
        'FormElencoLogConnettoreRALBETO250
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoLogConnettoreRALBETO250"
        Me.ContextMenuStripBrariDex.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
