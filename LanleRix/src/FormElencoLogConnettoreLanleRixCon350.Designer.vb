Partial Class FormElencoLogConnettoreLanleRixCon350
    Inherits FormMDIChildGenerico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoLogConnettoreLanleRixCon350))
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
        Me.MenuStripLanleRixConAggiorna.Image = My.Resources.Resources.ICONA_AGGIORNA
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
        'FormElencoLogConnettoreLanleRixCon350
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoLogConnettoreLanleRixCon350"
        Me.ContextMenuStripLanleRixCon.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStripLanleRixCon As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripLanleRixConAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripLanleRixConApriOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripLanleRixConFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripLanleRixConCancellaLog As System.Windows.Forms.ToolStripMenuItem
End Class
