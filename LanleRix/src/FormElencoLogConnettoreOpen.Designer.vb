Imports LanleRix.LibForms.Forms
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoLogConnettoreOpen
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

    Friend WithEvents ContextMenuStripLanleRixOpen As ContextMenuStrip
    Friend WithEvents MenuStripLanleRixOpenAggiorna As ToolStripMenuItem
    Friend WithEvents MenuStripLanleRixConFiller1 As ToolStripSeparator
    Friend WithEvents MenuStripLanleRixOpenCancellaLog As ToolStripMenuItem

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoLogConnettoreOpen))
        Me.ContextMenuStripLanleRixOpen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripLanleRixOpenAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripLanleRixConFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripLanleRixOpenCancellaLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripLanleRixOpen.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripLanleRixOpen
        '
        Me.ContextMenuStripLanleRixOpen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripLanleRixOpenAggiorna, Me.MenuStripLanleRixConFiller1, Me.MenuStripLanleRixOpenCancellaLog})
        Me.ContextMenuStripLanleRixOpen.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripLanleRixOpen, "ContextMenuStripLanleRixOpen")
        '
        'MenuStripLanleRixOpenAggiorna
        '
        Me.MenuStripLanleRixOpenAggiorna.Image = My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripLanleRixOpenAggiorna.Name = "MenuStripLanleRixOpenAggiorna"
        resources.ApplyResources(Me.MenuStripLanleRixOpenAggiorna, "MenuStripLanleRixOpenAggiorna")
        '
        'MenuStripLanleRixConFiller1
        '
        Me.MenuStripLanleRixConFiller1.Name = "MenuStripLanleRixConFiller1"
        resources.ApplyResources(Me.MenuStripLanleRixConFiller1, "MenuStripLanleRixConFiller1")
        '
        'MenuStripLanleRixOpenCancellaLog
        '
        Me.MenuStripLanleRixOpenCancellaLog.Name = "MenuStripLanleRixOpenCancellaLog"
        resources.ApplyResources(Me.MenuStripLanleRixOpenCancellaLog, "MenuStripLanleRixOpenCancellaLog")
        '
        'FormElencoLogConnettoreOpen
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoLogConnettoreOpen"
        Me.ContextMenuStripLanleRixOpen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
