<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoLogConnettoreLanleRixCon250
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

    Friend WithEvents ContextMenuStripLanleRixCon As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripLanleRixConAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripLanleRixConApriOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripLanleRixConFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripLanleRixConCancellaLog As System.Windows.Forms.ToolStripMenuItem

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoLogConnettoreLanleRixCon250))
        Me.ContextMenuStripLanleRixCon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripLanleRixConApriOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripLanleRixConAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripLanleRixConFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripLanleRixConCancellaLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripLanleRixCon.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripLanleRixCon
        '
        Me.ContextMenuStripLanleRixCon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripLanleRixConApriOggetto, Me.MenuStripLanleRixConAggiorna, Me.MenuStripLanleRixConFiller1, Me.MenuStripLanleRixConCancellaLog})
        Me.ContextMenuStripLanleRixCon.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripLanleRixCon, "ContextMenuStripLanleRixCon")
        '
        'MenuStripLanleRixConApriOggetto
        '
        resources.ApplyResources(Me.MenuStripLanleRixConApriOggetto, "MenuStripLanleRixConApriOggetto")
        Me.MenuStripLanleRixConApriOggetto.Name = "MenuStripLanleRixConApriOggetto"
        '
        'MenuStripLanleRixConAggiorna
        '
        Me.MenuStripLanleRixConAggiorna.Image = My.Resources.ICONA_AGGIORNA
        Me.MenuStripLanleRixConAggiorna.Name = "MenuStripLanleRixConAggiorna"
        resources.ApplyResources(Me.MenuStripLanleRixConAggiorna, "MenuStripLanleRixConAggiorna")
        '
        'MenuStripLanleRixConFiller1
        '
        Me.MenuStripLanleRixConFiller1.Name = "MenuStripLanleRixConFiller1"
        resources.ApplyResources(Me.MenuStripLanleRixConFiller1, "MenuStripLanleRixConFiller1")
        '
        'MenuStripLanleRixConCancellaLog
        '
        Me.MenuStripLanleRixConCancellaLog.Name = "MenuStripLanleRixConCancellaLog"
        resources.ApplyResources(Me.MenuStripLanleRixConCancellaLog, "MenuStripLanleRixConCancellaLog")
        '
        'FormElencoLogConnettoreLanleRixCon250
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoLogConnettoreLanleRixCon250"
        Me.ContextMenuStripLanleRixCon.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
