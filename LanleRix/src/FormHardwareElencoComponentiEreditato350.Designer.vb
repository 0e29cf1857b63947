<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormHardwareElencoComponentiEreditato350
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormHardwareElencoComponentiEreditato350))
        Me.ContextMenuStripComponenti = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripComponentiMostraElementi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripSalvaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripInviaQueryA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripComponentiFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripComponentiAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripComponentiFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripComponentiAggiungiComponente = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripComponentiEliminaComponente = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripComponenti.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripComponenti
        '
        Me.ContextMenuStripComponenti.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripComponentiMostraElementi, Me.MenuStripEsportaQuery, Me.MenuStripComponentiFiller1, Me.MenuStripComponentiAggiorna, Me.MenuStripComponentiFiller2, Me.MenuStripComponentiAggiungiComponente, Me.MenuStripComponentiEliminaComponente})
        Me.ContextMenuStripComponenti.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripComponenti, "ContextMenuStripComponenti")
        '
        'MenuStripComponentiMostraElementi
        '
        resources.ApplyResources(Me.MenuStripComponentiMostraElementi, "MenuStripComponentiMostraElementi")
        Me.MenuStripComponentiMostraElementi.Image = My.Resources.ICONA_ALLEGA
        Me.MenuStripComponentiMostraElementi.Name = "MenuStripComponentiMostraElementi"
        '
        'MenuStripEsportaQuery
        '
        Me.MenuStripEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripSalvaQuery, Me.MenuStripInviaQueryA})
        Me.MenuStripEsportaQuery.Name = "MenuStripEsportaQuery"
        resources.ApplyResources(Me.MenuStripEsportaQuery, "MenuStripEsportaQuery")
        '
        'MenuStripSalvaQuery
        '
        Me.MenuStripSalvaQuery.Image = My.Resources.ICONA_SALVA
        Me.MenuStripSalvaQuery.Name = "MenuStripSalvaQuery"
        resources.ApplyResources(Me.MenuStripSalvaQuery, "MenuStripSalvaQuery")
        '
        'MenuStripInviaQueryA
        '
        Me.MenuStripInviaQueryA.Image = My.Resources.ICONA_ALLEGA
        Me.MenuStripInviaQueryA.Name = "MenuStripInviaQueryA"
        resources.ApplyResources(Me.MenuStripInviaQueryA, "MenuStripInviaQueryA")
        '
        'MenuStripComponentiFiller1
        '
        Me.MenuStripComponentiFiller1.Name = "MenuStripComponentiFiller1"
        resources.ApplyResources(Me.MenuStripComponentiFiller1, "MenuStripComponentiFiller1")
        '
        'MenuStripComponentiAggiorna
        '
        Me.MenuStripComponentiAggiorna.Image = My.Resources.ICONA_AGGIORNA
        Me.MenuStripComponentiAggiorna.Name = "MenuStripComponentiAggiorna"
        resources.ApplyResources(Me.MenuStripComponentiAggiorna, "MenuStripComponentiAggiorna")
        '
        'MenuStripComponentiFiller2
        '
        Me.MenuStripComponentiFiller2.Name = "MenuStripComponentiFiller2"
        resources.ApplyResources(Me.MenuStripComponentiFiller2, "MenuStripComponentiFiller2")
        '
        'MenuStripComponentiAggiungiComponente
        '
        Me.MenuStripComponentiAggiungiComponente.Name = "MenuStripComponentiAggiungiComponente"
        resources.ApplyResources(Me.MenuStripComponentiAggiungiComponente, "MenuStripComponentiAggiungiComponente")
        '
        'MenuStripComponentiEliminaComponente
        '
        Me.MenuStripComponentiEliminaComponente.Name = "MenuStripComponentiEliminaComponente"
        resources.ApplyResources(Me.MenuStripComponentiEliminaComponente, "MenuStripComponentiEliminaComponente")
        '
        'FormHardwareElencoComponentiEreditato350
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormHardwareElencoComponentiEreditato350"
        Me.ContextMenuStripComponenti.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStripComponenti As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripComponentiMostraElementi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripComponentiAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripComponentiFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripComponentiFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripComponentiAggiungiComponente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripEsportaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripSalvaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripInviaQueryA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripComponentiEliminaComponente As System.Windows.Forms.ToolStripMenuItem
End Class
