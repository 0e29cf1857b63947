<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSoftwareElencoApplicazioniEreditato250
    Inherits FormMDIChildGenerico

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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSoftwareElencoApplicazioniEreditato250))
        Me.ContextMenuStripApplicazioni = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripApplicazioniMostraElementi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripSalvaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripInviaQueryA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripApplicazioniFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripApplicazioniAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripApplicazioniFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripApplicazioniAggiungiApplicazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripApplicazioniEliminaApplicazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripApplicazioni.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripApplicazioni
        '
        Me.ContextMenuStripApplicazioni.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripApplicazioniMostraElementi, Me.MenuStripEsportaQuery, Me.MenuStripApplicazioniFiller1, Me.MenuStripApplicazioniAggiorna, Me.MenuStripApplicazioniFiller2, Me.MenuStripApplicazioniAggiungiApplicazione, Me.MenuStripApplicazioniEliminaApplicazione})
        Me.ContextMenuStripApplicazioni.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripApplicazioni, "ContextMenuStripApplicazioni")
        '
        'MenuStripApplicazioniMostraElementi
        '
        resources.ApplyResources(Me.MenuStripApplicazioniMostraElementi, "MenuStripApplicazioniMostraElementi")
        Me.MenuStripApplicazioniMostraElementi.Image = My.Resources.Resources.ICONA_MOSTRA_ANTEPRIMA
        Me.MenuStripApplicazioniMostraElementi.Name = "MenuStripApplicazioniMostraElementi"
        '
        'MenuStripEsportaQuery
        '
        Me.MenuStripEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripSalvaQuery, Me.MenuStripInviaQueryA})
        Me.MenuStripEsportaQuery.Name = "MenuStripEsportaQuery"
        resources.ApplyResources(Me.MenuStripEsportaQuery, "MenuStripEsportaQuery")
        '
        'MenuStripSalvaQuery
        '
        Me.MenuStripSalvaQuery.Image = My.Resources.Resources.ICONA_SALVA
        Me.MenuStripSalvaQuery.Name = "MenuStripSalvaQuery"
        resources.ApplyResources(Me.MenuStripSalvaQuery, "MenuStripSalvaQuery")
        '
        'MenuStripInviaQueryA
        '
        Me.MenuStripInviaQueryA.Image = My.Resources.Resources.ICONA_ALLEGA
        Me.MenuStripInviaQueryA.Name = "MenuStripInviaQueryA"
        resources.ApplyResources(Me.MenuStripInviaQueryA, "MenuStripInviaQueryA")
        '
        'MenuStripApplicazioniFiller1
        '
        Me.MenuStripApplicazioniFiller1.Name = "MenuStripApplicazioniFiller1"
        resources.ApplyResources(Me.MenuStripApplicazioniFiller1, "MenuStripApplicazioniFiller1")
        '
        'MenuStripApplicazioniAggiorna
        '
        Me.MenuStripApplicazioniAggiorna.Image = My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripApplicazioniAggiorna.Name = "MenuStripApplicazioniAggiorna"
        resources.ApplyResources(Me.MenuStripApplicazioniAggiorna, "MenuStripApplicazioniAggiorna")
        '
        'MenuStripApplicazioniFiller2
        '
        Me.MenuStripApplicazioniFiller2.Name = "MenuStripApplicazioniFiller2"
        resources.ApplyResources(Me.MenuStripApplicazioniFiller2, "MenuStripApplicazioniFiller2")
        '
        'MenuStripApplicazioniAggiungiApplicazione
        '
        Me.MenuStripApplicazioniAggiungiApplicazione.Name = "MenuStripApplicazioniAggiungiApplicazione"
        resources.ApplyResources(Me.MenuStripApplicazioniAggiungiApplicazione, "MenuStripApplicazioniAggiungiApplicazione")
        '
        'MenuStripApplicazioniEliminaApplicazione
        '
        Me.MenuStripApplicazioniEliminaApplicazione.Name = "MenuStripApplicazioniEliminaApplicazione"
        resources.ApplyResources(Me.MenuStripApplicazioniEliminaApplicazione, "MenuStripApplicazioniEliminaApplicazione")
        '
        'FormSoftwareElencoApplicazioniEreditato250
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormSoftwareElencoApplicazioniEreditato250"
        Me.ContextMenuStripApplicazioni.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStripApplicazioni As ContextMenuStrip
    Friend WithEvents MenuStripApplicazioniMostraElementi As ToolStripMenuItem
    Friend WithEvents MenuStripApplicazioniFiller1 As ToolStripSeparator
    Friend WithEvents MenuStripApplicazioniAggiorna As ToolStripMenuItem
    Friend WithEvents MenuStripApplicazioniFiller2 As ToolStripSeparator
    Friend WithEvents MenuStripApplicazioniAggiungiApplicazione As ToolStripMenuItem
    Friend WithEvents MenuStripEsportaQuery As ToolStripMenuItem
    Friend WithEvents MenuStripInviaQueryA As ToolStripMenuItem
    Friend WithEvents MenuStripSalvaQuery As ToolStripMenuItem
    Friend WithEvents MenuStripApplicazioniEliminaApplicazione As ToolStripMenuItem
End Class
