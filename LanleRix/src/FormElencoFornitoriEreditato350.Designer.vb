Partial Class FormElencoFornitoriEreditato350
    Inherits LanleRix.FormElencoFornitoriEreditatoGenerico

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoFornitoriEreditato350))
        Me.ContextMenuStripFornitori = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripFornitoriProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriTrova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriEsporta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriEsportaOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriEsportaOggettoSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriEsportaOggettoInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripFornitoriEstrai = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriUnisciCon = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripFornitoriAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripFornitoriColonneLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriColonneLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriFiller5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripFornitoriColonneLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriColonneLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripFornitoriFiller4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripFornitoriElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripFornitori.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripFornitori
        '
        Me.ContextMenuStripFornitori.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripFornitoriProprietà, Me.MenuStripFornitoriTrova, Me.MenuStripFornitoriEsporta, Me.ToolStripMenuItem1, Me.MenuStripFornitoriEstrai, Me.MenuStripFornitoriUnisciCon, Me.MenuStripFornitoriFiller1, Me.MenuStripFornitoriAggiorna, Me.MenuStripFornitoriColonne, Me.MenuStripFornitoriFiller4, Me.MenuStripFornitoriElimina})
        Me.ContextMenuStripFornitori.Name = "ContextMenuStripFornitori"
        resources.ApplyResources(Me.ContextMenuStripFornitori, "ContextMenuStripFornitori")
        '
        'MenuStripFornitoriProprietà
        '
        resources.ApplyResources(Me.MenuStripFornitoriProprietà, "MenuStripFornitoriProprietà")
        Me.MenuStripFornitoriProprietà.Image = My.Resources.Resources.ICONA_PROPRIETA
        Me.MenuStripFornitoriProprietà.Name = "MenuStripFornitoriProprietà"
        '
        'MenuStripFornitoriTrova
        '
        Me.MenuStripFornitoriTrova.Image = My.Resources.Resources.ICONA_TROVA
        Me.MenuStripFornitoriTrova.Name = "MenuStripFornitoriTrova"
        resources.ApplyResources(Me.MenuStripFornitoriTrova, "MenuStripFornitoriTrova")
        '
        'MenuStripFornitoriEsporta
        '
        Me.MenuStripFornitoriEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripFornitoriEsportaOggetto, Me.MenuStripFornitoriEsportaQuery})
        Me.MenuStripFornitoriEsporta.Name = "MenuStripFornitoriEsporta"
        resources.ApplyResources(Me.MenuStripFornitoriEsporta, "MenuStripFornitoriEsporta")
        '
        'MenuStripFornitoriEsportaOggetto
        '
        Me.MenuStripFornitoriEsportaOggetto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripFornitoriEsportaOggettoSalva, Me.MenuStripFornitoriEsportaOggettoInviaA})
        Me.MenuStripFornitoriEsportaOggetto.Name = "MenuStripFornitoriEsportaOggetto"
        resources.ApplyResources(Me.MenuStripFornitoriEsportaOggetto, "MenuStripFornitoriEsportaOggetto")
        '
        'MenuStripFornitoriEsportaOggettoSalva
        '
        Me.MenuStripFornitoriEsportaOggettoSalva.Image = My.Resources.Resources.ICONA_SALVA
        Me.MenuStripFornitoriEsportaOggettoSalva.Name = "MenuStripFornitoriEsportaOggettoSalva"
        resources.ApplyResources(Me.MenuStripFornitoriEsportaOggettoSalva, "MenuStripFornitoriEsportaOggettoSalva")
        '
        'MenuStripFornitoriEsportaOggettoInviaA
        '
        Me.MenuStripFornitoriEsportaOggettoInviaA.Image = My.Resources.Resources.ICONA_ALLEGA
        Me.MenuStripFornitoriEsportaOggettoInviaA.Name = "MenuStripFornitoriEsportaOggettoInviaA"
        resources.ApplyResources(Me.MenuStripFornitoriEsportaOggettoInviaA, "MenuStripFornitoriEsportaOggettoInviaA")
        '
        'MenuStripFornitoriEsportaQuery
        '
        Me.MenuStripFornitoriEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripFornitoriEsportaQuerySalva, Me.MenuStripFornitoriEsportaQueryInviaA})
        Me.MenuStripFornitoriEsportaQuery.Name = "MenuStripFornitoriEsportaQuery"
        resources.ApplyResources(Me.MenuStripFornitoriEsportaQuery, "MenuStripFornitoriEsportaQuery")
        '
        'MenuStripFornitoriEsportaQuerySalva
        '
        Me.MenuStripFornitoriEsportaQuerySalva.Image = My.Resources.Resources.ICONA_SALVA
        Me.MenuStripFornitoriEsportaQuerySalva.Name = "MenuStripFornitoriEsportaQuerySalva"
        resources.ApplyResources(Me.MenuStripFornitoriEsportaQuerySalva, "MenuStripFornitoriEsportaQuerySalva")
        '
        'MenuStripFornitoriEsportaQueryInviaA
        '
        Me.MenuStripFornitoriEsportaQueryInviaA.Image = My.Resources.Resources.ICONA_ALLEGA
        Me.MenuStripFornitoriEsportaQueryInviaA.Name = "MenuStripFornitoriEsportaQueryInviaA"
        resources.ApplyResources(Me.MenuStripFornitoriEsportaQueryInviaA, "MenuStripFornitoriEsportaQueryInviaA")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripFornitoriEstrai
        '
        Me.MenuStripFornitoriEstrai.Name = "MenuStripFornitoriEstrai"
        resources.ApplyResources(Me.MenuStripFornitoriEstrai, "MenuStripFornitoriEstrai")
        '
        'MenuStripFornitoriUnisciCon
        '
        Me.MenuStripFornitoriUnisciCon.Name = "MenuStripFornitoriUnisciCon"
        resources.ApplyResources(Me.MenuStripFornitoriUnisciCon, "MenuStripFornitoriUnisciCon")
        '
        'MenuStripFornitoriFiller1
        '
        Me.MenuStripFornitoriFiller1.Name = "MenuStripFornitoriFiller1"
        resources.ApplyResources(Me.MenuStripFornitoriFiller1, "MenuStripFornitoriFiller1")
        '
        'MenuStripFornitoriAggiorna
        '
        Me.MenuStripFornitoriAggiorna.Image = My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripFornitoriAggiorna.Name = "MenuStripFornitoriAggiorna"
        resources.ApplyResources(Me.MenuStripFornitoriAggiorna, "MenuStripFornitoriAggiorna")
        '
        'MenuStripFornitoriColonne
        '
        Me.MenuStripFornitoriColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripFornitoriColonneGestisci, Me.MenuStripFornitoriFiller2, Me.MenuStripFornitoriColonneLayout})
        Me.MenuStripFornitoriColonne.Image = My.Resources.Resources.ICONA_COLONNE
        Me.MenuStripFornitoriColonne.Name = "MenuStripFornitoriColonne"
        resources.ApplyResources(Me.MenuStripFornitoriColonne, "MenuStripFornitoriColonne")
        '
        'MenuStripFornitoriColonneGestisci
        '
        Me.MenuStripFornitoriColonneGestisci.Image = My.Resources.Resources.ICONA_COLONNE_MOSTRA
        Me.MenuStripFornitoriColonneGestisci.Name = "MenuStripFornitoriColonneGestisci"
        resources.ApplyResources(Me.MenuStripFornitoriColonneGestisci, "MenuStripFornitoriColonneGestisci")
        '
        'MenuStripFornitoriFiller2
        '
        Me.MenuStripFornitoriFiller2.Name = "MenuStripFornitoriFiller2"
        resources.ApplyResources(Me.MenuStripFornitoriFiller2, "MenuStripFornitoriFiller2")
        '
        'MenuStripFornitoriColonneLayout
        '
        Me.MenuStripFornitoriColonneLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripFornitoriColonneLayoutSalva, Me.MenuStripFornitoriFiller5, Me.MenuStripFornitoriColonneLayoutApplica, Me.MenuStripFornitoriColonneLayoutElimina})
        Me.MenuStripFornitoriColonneLayout.Name = "MenuStripFornitoriColonneLayout"
        resources.ApplyResources(Me.MenuStripFornitoriColonneLayout, "MenuStripFornitoriColonneLayout")
        '
        'MenuStripFornitoriColonneLayoutSalva
        '
        Me.MenuStripFornitoriColonneLayoutSalva.Image = My.Resources.Resources.ICONA_SALVA
        Me.MenuStripFornitoriColonneLayoutSalva.Name = "MenuStripFornitoriColonneLayoutSalva"
        resources.ApplyResources(Me.MenuStripFornitoriColonneLayoutSalva, "MenuStripFornitoriColonneLayoutSalva")
        '
        'MenuStripFornitoriFiller5
        '
        Me.MenuStripFornitoriFiller5.Name = "MenuStripFornitoriFiller5"
        resources.ApplyResources(Me.MenuStripFornitoriFiller5, "MenuStripFornitoriFiller5")
        '
        'MenuStripFornitoriColonneLayoutApplica
        '
        Me.MenuStripFornitoriColonneLayoutApplica.Name = "MenuStripFornitoriColonneLayoutApplica"
        resources.ApplyResources(Me.MenuStripFornitoriColonneLayoutApplica, "MenuStripFornitoriColonneLayoutApplica")
        '
        'MenuStripFornitoriColonneLayoutElimina
        '
        Me.MenuStripFornitoriColonneLayoutElimina.Name = "MenuStripFornitoriColonneLayoutElimina"
        resources.ApplyResources(Me.MenuStripFornitoriColonneLayoutElimina, "MenuStripFornitoriColonneLayoutElimina")
        '
        'MenuStripFornitoriFiller4
        '
        Me.MenuStripFornitoriFiller4.Name = "MenuStripFornitoriFiller4"
        resources.ApplyResources(Me.MenuStripFornitoriFiller4, "MenuStripFornitoriFiller4")
        '
        'MenuStripFornitoriElimina
        '
        Me.MenuStripFornitoriElimina.Image = My.Resources.Resources.ICONA_ELIMINA
        Me.MenuStripFornitoriElimina.Name = "MenuStripFornitoriElimina"
        resources.ApplyResources(Me.MenuStripFornitoriElimina, "MenuStripFornitoriElimina")
        '
        'FormElencoFornitoriEreditato350
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoFornitoriEreditato350"
        Me.ContextMenuStripFornitori.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStripFornitori As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripFornitoriProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripFornitoriAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriFiller4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripFornitoriEsporta As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriEsportaOggetto As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriEsportaOggettoSalva As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriEsportaOggettoInviaA As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriEsportaQuery As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriEsportaQuerySalva As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriEsportaQueryInviaA As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriColonne As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriColonneGestisci As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriFiller2 As ToolStripSeparator
    Friend WithEvents MenuStripFornitoriColonneLayout As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriColonneLayoutSalva As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriFiller5 As ToolStripSeparator
    Friend WithEvents MenuStripFornitoriColonneLayoutApplica As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriColonneLayoutElimina As ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriEstrai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripFornitoriUnisciCon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripFornitoriElimina As ToolStripMenuItem
End Class
