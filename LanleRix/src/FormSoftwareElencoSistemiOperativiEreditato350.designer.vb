<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSoftwareElencoSistemiOperativiEreditato350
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

    Friend WithEvents ContextMenuStripSistemiOperativi As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripSistemiOperativiMostraElementi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripSistemiOperativiAggiorna As System.Windows.Forms.ToolStripMenuItem

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSoftwareElencoSistemiOperativiEreditato350))
        Me.ContextMenuStripSistemiOperativi = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripSistemiOperativiMostraElementi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripSistemiOperativiAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripSistemiOperativi.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripSistemiOperativi
        '
        Me.ContextMenuStripSistemiOperativi.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripSistemiOperativiMostraElementi, Me.MenuStripSistemiOperativiAggiorna})
        Me.ContextMenuStripSistemiOperativi.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripSistemiOperativi, "ContextMenuStripSistemiOperativi")
        '
        'MenuStripSistemiOperativiMostraElementi
        '
        resources.ApplyResources(Me.MenuStripSistemiOperativiMostraElementi, "MenuStripSistemiOperativiMostraElementi")
        Me.MenuStripSistemiOperativiMostraElementi.Image = Global.LanleRix.My.Resources.Resources.ICONA_MOSTRA_ANTEPRIMA
        Me.MenuStripSistemiOperativiMostraElementi.Name = "MenuStripSistemiOperativiMostraElementi"
        '
        'MenuStripSistemiOperativiAggiorna
        '
        Me.MenuStripSistemiOperativiAggiorna.Image = Global.LanleRix.My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripSistemiOperativiAggiorna.Name = "MenuStripSistemiOperativiAggiorna"
        resources.ApplyResources(Me.MenuStripSistemiOperativiAggiorna, "MenuStripSistemiOperativiAggiorna")
        '
        'FormSoftwareElencoSistemiOperativiEreditato
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormSoftwareElencoSistemiOperativiEreditato350"
        Me.ContextMenuStripSistemiOperativi.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
