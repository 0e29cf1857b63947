<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoTrasferimentiPostazioneEreditato
    Inherits LanleRix.FormElencoTrasferimentiPostazioneEreditatoGenerico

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoTrasferimentiPostazioneEreditato))
        Me.ContextMenuStripTrasferimentiPostazione = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripTrasferimentiPostazioneTrova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioneTrovaRoomProvenienza = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioneTrovaRoomDestinazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwareFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiPostazioneAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioneColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioneColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiPostazioneLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioneLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiPostazioneLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiPostazioneLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripTrasferimentiPostazione.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripTrasferimentiPostazione
        '
        Me.ContextMenuStripTrasferimentiPostazione.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiPostazioneTrova, Me.MenuStripTrasferimentiHardwareFiller1, Me.MenuStripTrasferimentiPostazioneAggiorna, Me.MenuStripTrasferimentiPostazioneColonne})
        Me.ContextMenuStripTrasferimentiPostazione.Name = "ContextMenuStripHardware"
        resources.ApplyResources(Me.ContextMenuStripTrasferimentiPostazione, "ContextMenuStripTrasferimentiPostazione")
        '
        'MenuStripTrasferimentiPostazioneTrova
        '
        Me.MenuStripTrasferimentiPostazioneTrova.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiPostazioneTrovaRoomProvenienza, Me.MenuStripTrasferimentiPostazioneTrovaRoomDestinazione})
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneTrova, "MenuStripTrasferimentiPostazioneTrova")
        Me.MenuStripTrasferimentiPostazioneTrova.Name = "MenuStripTrasferimentiPostazioneTrova"
        '
        'MenuStripTrasferimentiPostazioneTrovaRoomProvenienza
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneTrovaRoomProvenienza, "MenuStripTrasferimentiPostazioneTrovaRoomProvenienza")
        Me.MenuStripTrasferimentiPostazioneTrovaRoomProvenienza.Name = "MenuStripTrasferimentiPostazioneTrovaRoomProvenienza"
        '
        'MenuStripTrasferimentiPostazioneTrovaRoomDestinazione
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneTrovaRoomDestinazione, "MenuStripTrasferimentiPostazioneTrovaRoomDestinazione")
        Me.MenuStripTrasferimentiPostazioneTrovaRoomDestinazione.Name = "MenuStripTrasferimentiPostazioneTrovaRoomDestinazione"
        '
        'MenuStripTrasferimentiHardwareFiller1
        '
        Me.MenuStripTrasferimentiHardwareFiller1.Name = "MenuStripTrasferimentiHardwareFiller1"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareFiller1, "MenuStripTrasferimentiHardwareFiller1")
        '
        'MenuStripTrasferimentiPostazioneAggiorna
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneAggiorna, "MenuStripTrasferimentiPostazioneAggiorna")
        Me.MenuStripTrasferimentiPostazioneAggiorna.Name = "MenuStripTrasferimentiPostazioneAggiorna"
        '
        'MenuStripTrasferimentiPostazioneColonne
        '
        Me.MenuStripTrasferimentiPostazioneColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiPostazioneColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripTrasferimentiPostazioneLayout})
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneColonne, "MenuStripTrasferimentiPostazioneColonne")
        Me.MenuStripTrasferimentiPostazioneColonne.Name = "MenuStripTrasferimentiPostazioneColonne"
        '
        'MenuStripTrasferimentiPostazioneColonneGestisci
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneColonneGestisci, "MenuStripTrasferimentiPostazioneColonneGestisci")
        Me.MenuStripTrasferimentiPostazioneColonneGestisci.Name = "MenuStripTrasferimentiPostazioneColonneGestisci"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripTrasferimentiPostazioneLayout
        '
        Me.MenuStripTrasferimentiPostazioneLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiPostazioneLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripTrasferimentiPostazioneLayoutApplica, Me.MenuStripTrasferimentiPostazioneLayoutElimina})
        Me.MenuStripTrasferimentiPostazioneLayout.Name = "MenuStripTrasferimentiPostazioneLayout"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneLayout, "MenuStripTrasferimentiPostazioneLayout")
        '
        'MenuStripTrasferimentiPostazioneLayoutSalva
        '
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneLayoutSalva, "MenuStripTrasferimentiPostazioneLayoutSalva")
        Me.MenuStripTrasferimentiPostazioneLayoutSalva.Name = "MenuStripTrasferimentiPostazioneLayoutSalva"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripTrasferimentiPostazioneLayoutApplica
        '
        Me.MenuStripTrasferimentiPostazioneLayoutApplica.Name = "MenuStripTrasferimentiPostazioneLayoutApplica"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneLayoutApplica, "MenuStripTrasferimentiPostazioneLayoutApplica")
        '
        'MenuStripTrasferimentiPostazioneLayoutElimina
        '
        Me.MenuStripTrasferimentiPostazioneLayoutElimina.Name = "MenuStripTrasferimentiPostazioneLayoutElimina"
        resources.ApplyResources(Me.MenuStripTrasferimentiPostazioneLayoutElimina, "MenuStripTrasferimentiPostazioneLayoutElimina")
        '
        'FormElencoTrasferimentiPostazioneEreditato
        '
        resources.ApplyResources(Me, "$this")
        Me.ContextMenuStrip = Me.ContextMenuStripTrasferimentiPostazione
        Me.Name = "FormElencoTrasferimentiPostazioneEreditato"
        Me.ContextMenuStripTrasferimentiPostazione.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStripTrasferimentiPostazione As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripTrasferimentiPostazioneTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioneTrovaRoomProvenienza As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioneTrovaRoomDestinazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwareFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiPostazioneAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioneColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioneColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiPostazioneLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioneLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiPostazioneLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiPostazioneLayoutElimina As System.Windows.Forms.ToolStripMenuItem
End Class
