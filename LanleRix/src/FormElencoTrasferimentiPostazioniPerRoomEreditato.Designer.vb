Partial Class FormElencoTrasferimentiPostazioniPerRoomEreditato
    Inherits LanleRix.FormElencoTrasferimentiPostazioniPerRoomEreditatoGenerico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoTrasferimentiPostazioniPerRoomEreditato))
        Me.ContextMenuStripTrasferimentiPostazioniPerRoom = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioniPerRoomFiltra = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioneFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiPostazioniPerRoomTrova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioneFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiPostazioniPerRoomAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioniPerRoomColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioniPerRoomColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiPostazioniPerRoomLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioniPerRoomLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiPostazioniPerRoomLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioniPerRoomLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripTrasferimentiPostazioniPerRoom.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripTrasferimentiPostazioniPerRoom
        '
        Me.ContextMenuStripTrasferimentiPostazioniPerRoom.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto, Me.MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto, Me.MenuStripTrasferimentiPostazioniPerRoomFiltra, Me.MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro, Me.MenuStripTrasferimentiPostazioneFiller1, Me.MenuStripTrasferimentiPostazioniPerRoomTrova, Me.MenuStripTrasferimentiPostazioneFiller2, Me.MenuStripTrasferimentiPostazioniPerRoomAggiorna, Me.MenuStripTrasferimentiPostazioniPerRoomColonne})
        Me.ContextMenuStripTrasferimentiPostazioniPerRoom.Name = "ContextMenuStripHardware"
        resources.ApplyResources(Me.ContextMenuStripTrasferimentiPostazioniPerRoom, "ContextMenuStripTrasferimentiPostazioniPerRoom")
        '
        'MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto, "MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto")
        Me.MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto.Name = "MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto"
        '
        'MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto
        '
        Me.MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto.Name = "MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto, "MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto")
        '
        'MenuStripTrasferimentiPostazioniPerRoomFiltra
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomFiltra, "MenuStripTrasferimentiPostazioniPerRoomFiltra")
        Me.MenuStripTrasferimentiPostazioniPerRoomFiltra.Name = "MenuStripTrasferimentiPostazioniPerRoomFiltra"
        '
        'MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro, "MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro")
        Me.MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro.Name = "MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro"
        '
        'MenuStripTrasferimentiPostazioneFiller1
        '
        Me.MenuStripTrasferimentiPostazioneFiller1.Name = "MenuStripTrasferimentiPostazioneFiller1"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneFiller1, "MenuStripTrasferimentiPostazioneFiller1")
        '
        'MenuStripTrasferimentiPostazioniPerRoomTrova
        '
        Me.MenuStripTrasferimentiPostazioniPerRoomTrova.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza, Me.MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione, Me.MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione})
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomTrova, "MenuStripTrasferimentiPostazioniPerRoomTrova")
        Me.MenuStripTrasferimentiPostazioniPerRoomTrova.Name = "MenuStripTrasferimentiPostazioniPerRoomTrova"
        '
        'MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza, "MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza")
        Me.MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza.Name = "MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza"
        '
        'MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione, "MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione")
        Me.MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione.Name = "MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione"
        '
        'MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione, "MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione")
        Me.MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione.Name = "MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione"
        '
        'MenuStripTrasferimentiPostazioneFiller2
        '
        Me.MenuStripTrasferimentiPostazioneFiller2.Name = "MenuStripTrasferimentiPostazioneFiller2"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneFiller2, "MenuStripTrasferimentiPostazioneFiller2")
        '
        'MenuStripTrasferimentiPostazioniPerRoomAggiorna
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomAggiorna, "MenuStripTrasferimentiPostazioniPerRoomAggiorna")
        Me.MenuStripTrasferimentiPostazioniPerRoomAggiorna.Name = "MenuStripTrasferimentiPostazioniPerRoomAggiorna"
        '
        'MenuStripTrasferimentiPostazioniPerRoomColonne
        '
        Me.MenuStripTrasferimentiPostazioniPerRoomColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiPostazioniPerRoomColonneGestisci, Me.ToolStripMenuItem1, Me.MenuStripTrasferimentiPostazioniPerRoomLayout})
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomColonne, "MenuStripTrasferimentiPostazioniPerRoomColonne")
        Me.MenuStripTrasferimentiPostazioniPerRoomColonne.Name = "MenuStripTrasferimentiPostazioniPerRoomColonne"
        '
        'MenuStripTrasferimentiPostazioniPerRoomColonneGestisci
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomColonneGestisci, "MenuStripTrasferimentiPostazioniPerRoomColonneGestisci")
        Me.MenuStripTrasferimentiPostazioniPerRoomColonneGestisci.Name = "MenuStripTrasferimentiPostazioniPerRoomColonneGestisci"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripTrasferimentiPostazioniPerRoomLayout
        '
        Me.MenuStripTrasferimentiPostazioniPerRoomLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiPostazioniPerRoomLayoutSalva, Me.ToolStripSeparator1, Me.MenuStripTrasferimentiPostazioniPerRoomLayoutApplica, Me.MenuStripTrasferimentiPostazioniPerRoomLayoutElimina})
        Me.MenuStripTrasferimentiPostazioniPerRoomLayout.Name = "MenuStripTrasferimentiPostazioniPerRoomLayout"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomLayout, "MenuStripTrasferimentiPostazioniPerRoomLayout")
        '
        'MenuStripTrasferimentiPostazioniPerRoomLayoutSalva
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomLayoutSalva, "MenuStripTrasferimentiPostazioniPerRoomLayoutSalva")
        Me.MenuStripTrasferimentiPostazioniPerRoomLayoutSalva.Name = "MenuStripTrasferimentiPostazioniPerRoomLayoutSalva"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'MenuStripTrasferimentiPostazioniPerRoomLayoutApplica
        '
        Me.MenuStripTrasferimentiPostazioniPerRoomLayoutApplica.Name = "MenuStripTrasferimentiPostazioniPerRoomLayoutApplica"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomLayoutApplica, "MenuStripTrasferimentiPostazioniPerRoomLayoutApplica")
        '
        'MenuStripTrasferimentiPostazioniPerRoomLayoutElimina
        '
        Me.MenuStripTrasferimentiPostazioniPerRoomLayoutElimina.Name = "MenuStripTrasferimentiPostazioniPerRoomLayoutElimina"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioniPerRoomLayoutElimina, "MenuStripTrasferimentiPostazioniPerRoomLayoutElimina")
        '
        'FormElencoTrasferimentiPostazioniPerRoomEreditato
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoTrasferimentiPostazioniPerRoomEreditato"
        Me.ContextMenuStripTrasferimentiPostazioniPerRoom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStripTrasferimentiPostazioniPerRoom As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomFiltra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioneFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioneFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioniPerRoomLayoutElimina As System.Windows.Forms.ToolStripMenuItem
End Class
