<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoConnettoreOpenListaDiApprovazioneOggetti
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoConnettoreOpenListaDiApprovazioneOggetti))
        Me.ContextMenuStripLanleRixOpen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripLanleRixOpenApprovaOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripLanleRixOpenDisapprovaOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripLanleRixConFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripLanleRixOpenCancellaOggettiNonApprovati = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripLanleRixOpenAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripLanleRixOpenTrovaOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripLanleRixOpenProprietàOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripLanleRixOpen.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripLanleRixOpen
        '
        Me.ContextMenuStripLanleRixOpen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripLanleRixOpenApprovaOggetto, Me.MenuStripLanleRixOpenDisapprovaOggetto, Me.MenuStripLanleRixConFiller1, Me.MenuStripLanleRixOpenCancellaOggettiNonApprovati, Me.ToolStripMenuItem2, Me.MenuStripLanleRixOpenAggiorna, Me.MenuStripLanleRixOpenTrovaOggetto, Me.MenuStripLanleRixOpenProprietàOggetto})
        Me.ContextMenuStripLanleRixOpen.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripLanleRixOpen, "ContextMenuStripLanleRixOpen")
        '
        'MenuStripLanleRixOpenApprovaOggetto
        '
        Me.MenuStripLanleRixOpenApprovaOggetto.Image = My.Resources.ICONA_APPROVA
        Me.MenuStripLanleRixOpenApprovaOggetto.Name = "MenuStripLanleRixOpenApprovaOggetto"
        resources.ApplyResources(Me.MenuStripLanleRixOpenApprovaOggetto, "MenuStripLanleRixOpenApprovaOggetto")
        '
        'MenuStripLanleRixOpenDisapprovaOggetto
        '
        Me.MenuStripLanleRixOpenDisapprovaOggetto.Image = My.Resources.ICONA_DISAPPROVA
        Me.MenuStripLanleRixOpenDisapprovaOggetto.Name = "MenuStripLanleRixOpenDisapprovaOggetto"
        resources.ApplyResources(Me.MenuStripLanleRixOpenDisapprovaOggetto, "MenuStripLanleRixOpenDisapprovaOggetto")
        '
        'MenuStripLanleRixConFiller1
        '
        Me.MenuStripLanleRixConFiller1.Name = "MenuStripLanleRixConFiller1"
        resources.ApplyResources(Me.MenuStripLanleRixConFiller1, "MenuStripLanleRixConFiller1")
        '
        'MenuStripLanleRixOpenCancellaOggettiNonApprovati
        '
        Me.MenuStripLanleRixOpenCancellaOggettiNonApprovati.Image = My.Resources.ICONA_ELIMINA
        Me.MenuStripLanleRixOpenCancellaOggettiNonApprovati.Name = "MenuStripLanleRixOpenCancellaOggettiNonApprovati"
        resources.ApplyResources(Me.MenuStripLanleRixOpenCancellaOggettiNonApprovati, "MenuStripLanleRixOpenCancellaOggettiNonApprovati")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripLanleRixOpenAggiorna
        '
        Me.MenuStripLanleRixOpenAggiorna.Image = My.Resources.ICONA_AGGIORNA
        Me.MenuStripLanleRixOpenAggiorna.Name = "MenuStripLanleRixOpenAggiorna"
        resources.ApplyResources(Me.MenuStripLanleRixOpenAggiorna, "MenuStripLanleRixOpenAggiorna")
        '
        'MenuStripLanleRixOpenTrovaOggetto
        '
        Me.MenuStripLanleRixOpenTrovaOggetto.Name = "MenuStripLanleRixOpenTrovaOggetto"
        resources.ApplyResources(Me.MenuStripLanleRixOpenTrovaOggetto, "MenuStripLanleRixOpenTrovaOggetto")
        '
        'MenuStripLanleRixOpenProprietàOggetto
        '
        resources.ApplyResources(Me.MenuStripLanleRixOpenProprietàOggetto, "MenuStripLanleRixOpenProprietàOggetto")
        Me.MenuStripLanleRixOpenProprietàOggetto.Image = My.Resources.ICONA_PROPRIETA
        Me.MenuStripLanleRixOpenProprietàOggetto.Name = "MenuStripLanleRixOpenProprietàOggetto"
        '
        'FormElencoConnettoreOpenListaDiApprovazioneOggetti
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoConnettoreOpenListaDiApprovazioneOggetti"
        Me.ContextMenuStripLanleRixOpen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStripLanleRixOpen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripLanleRixOpenAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripLanleRixConFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripLanleRixOpenDisapprovaOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripLanleRixOpenApprovaOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripLanleRixOpenProprietàOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripLanleRixOpenTrovaOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripLanleRixOpenCancellaOggettiNonApprovati As System.Windows.Forms.ToolStripMenuItem
End Class
