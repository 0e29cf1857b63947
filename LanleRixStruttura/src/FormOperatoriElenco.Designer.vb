<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOperatoriElenco
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOperatoriElenco))
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ListBoxOperatori = New LanleRix.ImageControls.ImageListBox()
        Me.FlowLayoutPanelDestra = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanelDestra.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ListBoxOperatori
        '
        resources.ApplyResources(Me.ListBoxOperatori, "ListBoxOperatori")
        Me.ListBoxOperatori.Name = "ListBoxOperatori"
        Me.ListBoxOperatori.SelectedIndex = -1
        '
        'FlowLayoutPanelDestra
        '
        resources.ApplyResources(Me.FlowLayoutPanelDestra, "FlowLayoutPanelDestra")
        Me.FlowLayoutPanelDestra.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelDestra.Controls.Add(Me.ButtonAnnulla)
        Me.FlowLayoutPanelDestra.Name = "FlowLayoutPanelDestra"
        '
        'FormOperatoriElenco
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.FlowLayoutPanelDestra)
        Me.Controls.Add(Me.ListBoxOperatori)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOperatoriElenco"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.FlowLayoutPanelDestra.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents ListBoxOperatori As LanleRix.ImageControls.ImageListBox
    Friend WithEvents FlowLayoutPanelDestra As FlowLayoutPanel
End Class
