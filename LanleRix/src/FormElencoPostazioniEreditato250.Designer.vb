<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoPostazioniEreditato250
    Inherits Global.LanleRix.FormElencoPostazioniEreditatoGenerico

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

    Friend WithEvents ContextMenuStripPostazioni As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripPostazioniProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniTrasferisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsporta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaPostazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaPostazioneSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaPostazioneInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostazioniLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostazioniLayoutElimina As System.Windows.Forms.ToolStripMenuItem

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoPostazioniEreditato250))
        Me.ContextMenuStripPostazioni = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripPostazioniProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniTrova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsporta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazioneSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazioneInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniTrasferisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripPostazioni.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripPostazioni
        '
        Me.ContextMenuStripPostazioni.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniProprietà, Me.MenuStripPostazioniTrova, Me.MenuStripPostazioniEsporta, Me.MenuStripPostazioniTrasferisci, Me.MenuStripPostazioniFiller1, Me.MenuStripPostazioniAggiorna, Me.MenuStripPostazioniColonne, Me.MenuStripPostazioniFiller2, Me.MenuStripPostazioniElimina})
        Me.ContextMenuStripPostazioni.Name = "ContextMenuStripPostazioni"
        resources.ApplyResources(Me.ContextMenuStripPostazioni, "ContextMenuStripPostazioni")
        '
        'MenuStripPostazioniProprietà
        '
        resources.ApplyResources(Me.MenuStripPostazioniProprietà, "MenuStripPostazioniProprietà")
        Me.MenuStripPostazioniProprietà.Image = My.Resources.ICONA_PROPRIETA
        Me.MenuStripPostazioniProprietà.Name = "MenuStripPostazioniProprietà"
        '
        'MenuStripPostazioniTrova
        '
        Me.MenuStripPostazioniTrova.Image = My.Resources.ICONA_TROVA
        Me.MenuStripPostazioniTrova.Name = "MenuStripPostazioniTrova"
        resources.ApplyResources(Me.MenuStripPostazioniTrova, "MenuStripPostazioniTrova")
        '
        'MenuStripPostazioniEsporta
        '
        Me.MenuStripPostazioniEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniEsportaPostazione, Me.MenuStripPostazioniEsportaQuery})
        Me.MenuStripPostazioniEsporta.Name = "MenuStripPostazioniEsporta"
        resources.ApplyResources(Me.MenuStripPostazioniEsporta, "MenuStripPostazioniEsporta")
        '
        'MenuStripPostazioniEsportaPostazione
        '
        Me.MenuStripPostazioniEsportaPostazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniEsportaPostazioneSalva, Me.MenuStripPostazioniEsportaPostazioneInviaA})
        Me.MenuStripPostazioniEsportaPostazione.Name = "MenuStripPostazioniEsportaPostazione"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaPostazione, "MenuStripPostazioniEsportaPostazione")
        '
        'MenuStripPostazioniEsportaPostazioneSalva
        '
        Me.MenuStripPostazioniEsportaPostazioneSalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripPostazioniEsportaPostazioneSalva.Name = "MenuStripPostazioniEsportaPostazioneSalva"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaPostazioneSalva, "MenuStripPostazioniEsportaPostazioneSalva")
        '
        'MenuStripPostazioniEsportaPostazioneInviaA
        '
        Me.MenuStripPostazioniEsportaPostazioneInviaA.Image = My.Resources.ICONA_ALLEGA
        Me.MenuStripPostazioniEsportaPostazioneInviaA.Name = "MenuStripPostazioniEsportaPostazioneInviaA"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaPostazioneInviaA, "MenuStripPostazioniEsportaPostazioneInviaA")
        '
        'MenuStripPostazioniEsportaQuery
        '
        Me.MenuStripPostazioniEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniEsportaQuerySalva, Me.MenuStripPostazioniEsportaQueryInviaA})
        Me.MenuStripPostazioniEsportaQuery.Name = "MenuStripPostazioniEsportaQuery"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQuery, "MenuStripPostazioniEsportaQuery")
        '
        'MenuStripPostazioniEsportaQuerySalva
        '
        Me.MenuStripPostazioniEsportaQuerySalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripPostazioniEsportaQuerySalva.Name = "MenuStripPostazioniEsportaQuerySalva"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQuerySalva, "MenuStripPostazioniEsportaQuerySalva")
        '
        'MenuStripPostazioniEsportaQueryInviaA
        '
        Me.MenuStripPostazioniEsportaQueryInviaA.Image = My.Resources.ICONA_ALLEGA
        Me.MenuStripPostazioniEsportaQueryInviaA.Name = "MenuStripPostazioniEsportaQueryInviaA"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQueryInviaA, "MenuStripPostazioniEsportaQueryInviaA")
        '
        'MenuStripPostazioniTrasferisci
        '
        Me.MenuStripPostazioniTrasferisci.Name = "MenuStripPostazioniTrasferisci"
        resources.ApplyResources(Me.MenuStripPostazioniTrasferisci, "MenuStripPostazioniTrasferisci")
        '
        'MenuStripPostazioniFiller1
        '
        Me.MenuStripPostazioniFiller1.Name = "MenuStripPostazioniFiller1"
        resources.ApplyResources(Me.MenuStripPostazioniFiller1, "MenuStripPostazioniFiller1")
        '
        'MenuStripPostazioniAggiorna
        '
        Me.MenuStripPostazioniAggiorna.Image = My.Resources.ICONA_AGGIORNA
        Me.MenuStripPostazioniAggiorna.Name = "MenuStripPostazioniAggiorna"
        resources.ApplyResources(Me.MenuStripPostazioniAggiorna, "MenuStripPostazioniAggiorna")
        '
        'MenuStripPostazioniColonne
        '
        Me.MenuStripPostazioniColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripPostazioniLayout})
        Me.MenuStripPostazioniColonne.Image = My.Resources.ICONA_COLONNE
        Me.MenuStripPostazioniColonne.Name = "MenuStripPostazioniColonne"
        resources.ApplyResources(Me.MenuStripPostazioniColonne, "MenuStripPostazioniColonne")
        '
        'MenuStripPostazioniColonneGestisci
        '
        Me.MenuStripPostazioniColonneGestisci.Image = My.Resources.ICONA_COLONNE_MOSTRA
        Me.MenuStripPostazioniColonneGestisci.Name = "MenuStripPostazioniColonneGestisci"
        resources.ApplyResources(Me.MenuStripPostazioniColonneGestisci, "MenuStripPostazioniColonneGestisci")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripPostazioniLayout
        '
        Me.MenuStripPostazioniLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripPostazioniLayoutApplica, Me.MenuStripPostazioniLayoutElimina})
        Me.MenuStripPostazioniLayout.Name = "MenuStripPostazioniLayout"
        resources.ApplyResources(Me.MenuStripPostazioniLayout, "MenuStripPostazioniLayout")
        '
        'MenuStripPostazioniLayoutSalva
        '
        Me.MenuStripPostazioniLayoutSalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripPostazioniLayoutSalva.Name = "MenuStripPostazioniLayoutSalva"
        resources.ApplyResources(Me.MenuStripPostazioniLayoutSalva, "MenuStripPostazioniLayoutSalva")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripPostazioniLayoutApplica
        '
        Me.MenuStripPostazioniLayoutApplica.Name = "MenuStripPostazioniLayoutApplica"
        resources.ApplyResources(Me.MenuStripPostazioniLayoutApplica, "MenuStripPostazioniLayoutApplica")
        '
        'MenuStripPostazioniLayoutElimina
        '
        Me.MenuStripPostazioniLayoutElimina.Name = "MenuStripPostazioniLayoutElimina"
        resources.ApplyResources(Me.MenuStripPostazioniLayoutElimina, "MenuStripPostazioniLayoutElimina")
        '
        'MenuStripPostazioniFiller2
        '
        Me.MenuStripPostazioniFiller2.Name = "MenuStripPostazioniFiller2"
        resources.ApplyResources(Me.MenuStripPostazioniFiller2, "MenuStripPostazioniFiller2")
        '
        'MenuStripPostazioniElimina
        '
        Me.MenuStripPostazioniElimina.Image = My.Resources.ICONA_ELIMINA
        Me.MenuStripPostazioniElimina.Name = "MenuStripPostazioniElimina"
        resources.ApplyResources(Me.MenuStripPostazioniElimina, "MenuStripPostazioniElimina")
        '
        'FormElencoPostazioniEreditato250
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoPostazioniEreditato250"
        Me.ContextMenuStripPostazioni.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
