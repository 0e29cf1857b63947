Partial Class FormServiziElencoServiziEreditato350
    Inherits LanleRix.FormMDIChildGenerico

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ContextMenuStripServiziDemoni As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripServiziMostraElementi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripApplicazioniFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripServiziAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripEsportaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripInviaQueryA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripSalvaQuery As System.Windows.Forms.ToolStripMenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormServiziElencoServiziEreditato350))
        Me.ContextMenuStripServiziDemoni = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripServiziMostraElementi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripSalvaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripInviaQueryA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripApplicazioniFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripServiziAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripServiziDemoni.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripServiziDemoni
        '
        Me.ContextMenuStripServiziDemoni.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripServiziMostraElementi, Me.MenuStripEsportaQuery, Me.MenuStripApplicazioniFiller1, Me.MenuStripServiziAggiorna})
        Me.ContextMenuStripServiziDemoni.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripServiziDemoni, "ContextMenuStripServiziDemoni")
        '
        'MenuStripServiziMostraElementi
        '
        resources.ApplyResources(Me.MenuStripServiziMostraElementi, "MenuStripServiziMostraElementi")
        Me.MenuStripServiziMostraElementi.Image = My.Resources.ICONA_MOSTRA_ANTEPRIMA
        Me.MenuStripServiziMostraElementi.Name = "MenuStripServiziMostraElementi"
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
        'MenuStripApplicazioniFiller1
        '
        Me.MenuStripApplicazioniFiller1.Name = "MenuStripApplicazioniFiller1"
        resources.ApplyResources(Me.MenuStripApplicazioniFiller1, "MenuStripApplicazioniFiller1")
        '
        'MenuStripServiziAggiorna
        '
        Me.MenuStripServiziAggiorna.Image = My.Resources.ICONA_AGGIORNA
        Me.MenuStripServiziAggiorna.Name = "MenuStripServiziAggiorna"
        resources.ApplyResources(Me.MenuStripServiziAggiorna, "MenuStripServiziAggiorna")
        '
        'FormServiziElencoServiziEreditato350
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormServiziElencoServiziEreditato350"
        Me.ContextMenuStripServiziDemoni.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
