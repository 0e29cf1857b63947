<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoPostaInviataEreditato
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoPostaInviataEreditato))
        Me.ContextMenuStripPostaInviata = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripPostaInviataAggiorna = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripPostaInviataEliminaMessaggiInviati = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripPostaInviataEliminaMessaggiNonInviati = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripPostaInviataEliminaMessaggiConErrore = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripPostaInviataEliminaTuttiIMessaggi = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripPostaInviataInviaAdesso = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripPostaInviataProprietàMessaggio = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripPostaInviata.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripPostaInviata
        '
        Me.ContextMenuStripPostaInviata.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostaInviataAggiorna, Me.ToolStripMenuItem1, Me.MenuStripPostaInviataEliminaMessaggiInviati, Me.MenuStripPostaInviataEliminaMessaggiNonInviati, Me.MenuStripPostaInviataEliminaMessaggiConErrore, Me.MenuStripPostaInviataEliminaTuttiIMessaggi, Me.ToolStripMenuItem2, Me.MenuStripPostaInviataInviaAdesso, Me.ToolStripMenuItem3, Me.MenuStripPostaInviataProprietàMessaggio})
        Me.ContextMenuStripPostaInviata.Name = "ContextMenuStripLogInvioMail"
        resources.ApplyResources(Me.ContextMenuStripPostaInviata, "ContextMenuStripPostaInviata")
        '
        'MenuStripPostaInviataAggiorna
        '
        Me.MenuStripPostaInviataAggiorna.Image = Global.LanleRix.My.Resources.Resources.ICONA_AGGIORNA
        resources.ApplyResources(Me.MenuStripPostaInviataAggiorna, "MenuStripPostaInviataAggiorna")
        Me.MenuStripPostaInviataAggiorna.Name = "MenuStripPostaInviataAggiorna"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripPostaInviataEliminaMessaggiInviati
        '
        Me.MenuStripPostaInviataEliminaMessaggiInviati.Name = "MenuStripPostaInviataEliminaMessaggiInviati"
        resources.ApplyResources(Me.MenuStripPostaInviataEliminaMessaggiInviati, "MenuStripPostaInviataEliminaMessaggiInviati")
        '
        'MenuStripPostaInviataEliminaMessaggiNonInviati
        '
        Me.MenuStripPostaInviataEliminaMessaggiNonInviati.Name = "MenuStripPostaInviataEliminaMessaggiNonInviati"
        resources.ApplyResources(Me.MenuStripPostaInviataEliminaMessaggiNonInviati, "MenuStripPostaInviataEliminaMessaggiNonInviati")
        '
        'MenuStripPostaInviataEliminaMessaggiConErrore
        '
        Me.MenuStripPostaInviataEliminaMessaggiConErrore.Name = "MenuStripPostaInviataEliminaMessaggiConErrore"
        resources.ApplyResources(Me.MenuStripPostaInviataEliminaMessaggiConErrore, "MenuStripPostaInviataEliminaMessaggiConErrore")
        '
        'MenuStripPostaInviataEliminaTuttiIMessaggi
        '
        Me.MenuStripPostaInviataEliminaTuttiIMessaggi.Name = "MenuStripPostaInviataEliminaTuttiIMessaggi"
        resources.ApplyResources(Me.MenuStripPostaInviataEliminaTuttiIMessaggi, "MenuStripPostaInviataEliminaTuttiIMessaggi")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripPostaInviataInviaAdesso
        '
        Me.MenuStripPostaInviataInviaAdesso.Name = "MenuStripPostaInviataInviaAdesso"
        resources.ApplyResources(Me.MenuStripPostaInviataInviaAdesso, "MenuStripPostaInviataInviaAdesso")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'MenuStripPostaInviataProprietàMessaggio
        '
        Me.MenuStripPostaInviataProprietàMessaggio.Image = Global.LanleRix.My.Resources.Resources.ICONA_PROPRIETA
        Me.MenuStripPostaInviataProprietàMessaggio.Name = "MenuStripPostaInviataProprietàMessaggio"
        resources.ApplyResources(Me.MenuStripPostaInviataProprietàMessaggio, "MenuStripPostaInviataProprietàMessaggio")
        '
        'FormElencoPostaInviataEreditato
        '
        resources.ApplyResources(Me, "$this")
        Me.ContextMenuStrip = Me.ContextMenuStripPostaInviata
        Me.Name = "FormElencoPostaInviataEreditato"
        Me.ContextMenuStripPostaInviata.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStripPostaInviata As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripPostaInviataAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostaInviataEliminaTuttiIMessaggi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostaInviataEliminaMessaggiInviati As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostaInviataInviaAdesso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripPostaInviataProprietàMessaggio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostaInviataEliminaMessaggiNonInviati As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripPostaInviataEliminaMessaggiConErrore As System.Windows.Forms.ToolStripMenuItem
End Class
