<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoTemplateMailEreditato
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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoTemplateMailEreditato))
        Me.ContextMenuStripListaModelli = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripModelliNuovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripModelliAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripModelliFiltra = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripModelliRimuoviFiltro = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripModelliElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripModelliProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripListaModelli.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripListaModelli
        '
        Me.ContextMenuStripListaModelli.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripModelliNuovo, Me.ToolStripSeparator1, Me.MenuStripModelliAggiorna, Me.MenuStripModelliFiltra, Me.MenuStripModelliRimuoviFiltro, Me.ToolStripSeparator2, Me.MenuStripModelliElimina, Me.ToolStripMenuItem3, Me.MenuStripModelliProprietà})
        Me.ContextMenuStripListaModelli.Name = "ContextMenuStripListaModelli"
        resources.ApplyResources(Me.ContextMenuStripListaModelli, "ContextMenuStripListaModelli")
        '
        'MenuStripModelliNuovo
        '
        Me.MenuStripModelliNuovo.Image = My.Resources.Resources.ICONA_NUOVO
        resources.ApplyResources(Me.MenuStripModelliNuovo, "MenuStripModelliNuovo")
        Me.MenuStripModelliNuovo.Name = "MenuStripModelliNuovo"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'MenuStripModelliAggiorna
        '
        Me.MenuStripModelliAggiorna.Image = My.Resources.Resources.ICONA_AGGIORNA
        resources.ApplyResources(Me.MenuStripModelliAggiorna, "MenuStripModelliAggiorna")
        Me.MenuStripModelliAggiorna.Name = "MenuStripModelliAggiorna"
        '
        'MenuStripModelliFiltra
        '
        Me.MenuStripModelliFiltra.Checked = True
        Me.MenuStripModelliFiltra.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuStripModelliFiltra.Name = "MenuStripModelliFiltra"
        resources.ApplyResources(Me.MenuStripModelliFiltra, "MenuStripModelliFiltra")
        '
        'MenuStripModelliRimuoviFiltro
        '
        resources.ApplyResources(Me.MenuStripModelliRimuoviFiltro, "MenuStripModelliRimuoviFiltro")
        Me.MenuStripModelliRimuoviFiltro.Name = "MenuStripModelliRimuoviFiltro"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'MenuStripModelliElimina
        '
        Me.MenuStripModelliElimina.Image = My.Resources.Resources.ICONA_ELIMINA
        resources.ApplyResources(Me.MenuStripModelliElimina, "MenuStripModelliElimina")
        Me.MenuStripModelliElimina.Name = "MenuStripModelliElimina"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'MenuStripModelliProprietà
        '
        resources.ApplyResources(Me.MenuStripModelliProprietà, "MenuStripModelliProprietà")
        Me.MenuStripModelliProprietà.Image = My.Resources.Resources.ICONA_PROPRIETA
        Me.MenuStripModelliProprietà.Name = "MenuStripModelliProprietà"
        '
        'FormElencoTemplateMailEreditato
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoTemplateMailEreditato"
        Me.ContextMenuStripListaModelli.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStripListaModelli As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripModelliNuovo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripModelliAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripModelliFiltra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripModelliRimuoviFiltro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripModelliElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripModelliProprietà As System.Windows.Forms.ToolStripMenuItem

End Class
