<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiagrammaDiFlussoAutomaticoPianoOperativo
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStripDiagramma = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStripDiagrammaAggiungiOperazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripDiagrammaEliminaOperazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelScudoInvisibile1 = New LanleRix.ImageControls.PanelScudoInvisibile()
        Me.ContextMenuStripDiagramma.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripDiagramma
        '
        Me.ContextMenuStripDiagramma.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStripDiagrammaAggiungiOperazione, Me.ContextMenuStripDiagrammaEliminaOperazione})
        Me.ContextMenuStripDiagramma.Name = "ContextMenuStripDiagramma"
        Me.ContextMenuStripDiagramma.Size = New System.Drawing.Size(124, 48)
        '
        'ContextMenuStripDiagrammaAggiungiOperazione
        '
        Me.ContextMenuStripDiagrammaAggiungiOperazione.Name = "ContextMenuStripDiagrammaAggiungiOperazione"
        Me.ContextMenuStripDiagrammaAggiungiOperazione.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripDiagrammaAggiungiOperazione.Text = "Aggiungi"
        '
        'ContextMenuStripDiagrammaEliminaOperazione
        '
        Me.ContextMenuStripDiagrammaEliminaOperazione.Name = "ContextMenuStripDiagrammaEliminaOperazione"
        Me.ContextMenuStripDiagrammaEliminaOperazione.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripDiagrammaEliminaOperazione.Text = "Elimina"
        '
        'PanelScudoInvisibile1
        '
        Me.PanelScudoInvisibile1.BackColor = System.Drawing.Color.Transparent
        Me.PanelScudoInvisibile1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelScudoInvisibile1.Location = New System.Drawing.Point(0, 0)
        Me.PanelScudoInvisibile1.Name = "PanelScudoInvisibile1"
        Me.PanelScudoInvisibile1.Size = New System.Drawing.Size(679, 363)
        Me.PanelScudoInvisibile1.TabIndex = 1
        '
        'DiagrammaDiFlussoAutomatico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelScudoInvisibile1)
        Me.Name = "DiagrammaDiFlussoAutomatico"
        Me.Size = New System.Drawing.Size(679, 363)
        Me.ContextMenuStripDiagramma.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStripDiagramma As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripDiagrammaAggiungiOperazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripDiagrammaEliminaOperazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelScudoInvisibile1 As LanleRix.ImageControls.PanelScudoInvisibile
End Class
