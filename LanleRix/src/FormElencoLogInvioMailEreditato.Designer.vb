<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoLogInvioMailEreditato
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
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoLogInvioMailEreditato))
    Me.ContextMenuStripLogInvioMail = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.MenuStripLogInvioMailAggiorna = New System.Windows.Forms.ToolStripMenuItem
    Me.ContextMenuStripLogInvioMail.SuspendLayout()
    Me.SuspendLayout()
    '
    'ContextMenuStripLogInvioMail
    '
    Me.ContextMenuStripLogInvioMail.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripLogInvioMailAggiorna})
    Me.ContextMenuStripLogInvioMail.Name = "ContextMenuStripLogInvioMail"
    resources.ApplyResources(Me.ContextMenuStripLogInvioMail, "ContextMenuStripLogInvioMail")
    '
    'MenuStripLogInvioMailAggiorna
    '
    Me.MenuStripLogInvioMailAggiorna.Image = My.Resources.ICONA_AGGIORNA
    resources.ApplyResources(Me.MenuStripLogInvioMailAggiorna, "MenuStripLogInvioMailAggiorna")
    Me.MenuStripLogInvioMailAggiorna.Name = "MenuStripLogInvioMailAggiorna"
    '
    'FormElencoLogInvioMailEreditato
    '
    resources.ApplyResources(Me, "$this")
    Me.ContextMenuStrip = Me.ContextMenuStripLogInvioMail
    Me.Name = "FormElencoLogInvioMailEreditato"
    Me.ContextMenuStripLogInvioMail.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ContextMenuStripLogInvioMail As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents MenuStripLogInvioMailAggiorna As System.Windows.Forms.ToolStripMenuItem
End Class
