<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAmministratoriElencoAmministratoriLocaliEreditato350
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

    Friend WithEvents ContextMenuStripAmministratoriLocali As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripMostraElementi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripApplicazioniFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripEsportaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripInviaQueryA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripSalvaQuery As System.Windows.Forms.ToolStripMenuItem

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata a livello di codice come qui sotto riportato.
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAmministratoriElencoAmministratoriLocaliEreditato350))
        Me.ContextMenuStripAmministratoriLocali = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripMostraElementi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripSalvaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripInviaQueryA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripApplicazioniFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripAmministratoriLocali.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripAmministratoriLocali
        '
        Me.ContextMenuStripAmministratoriLocali.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripMostraElementi, Me.MenuStripEsportaQuery, Me.MenuStripApplicazioniFiller1, Me.MenuStripAggiorna})
        Me.ContextMenuStripAmministratoriLocali.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripAmministratoriLocali, "ContextMenuStripAmministratoriLocali")
        '
        'MenuStripMostraElementi
        '
        resources.ApplyResources(Me.MenuStripMostraElementi, "MenuStripMostraElementi")
        Me.MenuStripMostraElementi.Image = Global.LanleRix.My.Resources.Resources.ICONA_MOSTRA_ANTEPRIMA
        Me.MenuStripMostraElementi.Name = "MenuStripMostraElementi"
        '
        'MenuStripEsportaQuery
        '
        Me.MenuStripEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripSalvaQuery, Me.MenuStripInviaQueryA})
        Me.MenuStripEsportaQuery.Name = "MenuStripEsportaQuery"
        resources.ApplyResources(Me.MenuStripEsportaQuery, "MenuStripEsportaQuery")
        '
        'MenuStripSalvaQuery
        '
        Me.MenuStripSalvaQuery.Image = Global.LanleRix.My.Resources.Resources.ICONA_SALVA
        Me.MenuStripSalvaQuery.Name = "MenuStripSalvaQuery"
        resources.ApplyResources(Me.MenuStripSalvaQuery, "MenuStripSalvaQuery")
        '
        'MenuStripInviaQueryA
        '
        Me.MenuStripInviaQueryA.Image = Global.LanleRix.My.Resources.Resources.ICONA_ALLEGA
        Me.MenuStripInviaQueryA.Name = "MenuStripInviaQueryA"
        resources.ApplyResources(Me.MenuStripInviaQueryA, "MenuStripInviaQueryA")
        '
        'MenuStripApplicazioniFiller1
        '
        Me.MenuStripApplicazioniFiller1.Name = "MenuStripApplicazioniFiller1"
        resources.ApplyResources(Me.MenuStripApplicazioniFiller1, "MenuStripApplicazioniFiller1")
        '
        'MenuStripAggiorna
        '
        Me.MenuStripAggiorna.Image = Global.LanleRix.My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripAggiorna.Name = "MenuStripAggiorna"
        resources.ApplyResources(Me.MenuStripAggiorna, "MenuStripAggiorna")
        '
        'FormAmministratoriElencoAmministratoriLocaliEreditato350
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormAmministratoriElencoAmministratoriLocaliEreditato350"
        Me.ContextMenuStripAmministratoriLocali.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
