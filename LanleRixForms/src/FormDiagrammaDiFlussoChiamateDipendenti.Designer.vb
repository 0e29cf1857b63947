<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDiagrammaDiFlussoChiamateDipendenti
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
        Me.ControlloDiagrammaDiFlussoAutomatico = New LanleRix.ImageControls.DiagrammaDiFlussoAutomaticoChiamateDipendenti()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ControlloDiagrammaDiFlussoAutomatico
        '
        Me.ControlloDiagrammaDiFlussoAutomatico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloDiagrammaDiFlussoAutomatico.Location = New System.Drawing.Point(0, 0)
        Me.ControlloDiagrammaDiFlussoAutomatico.Name = "ControlloDiagrammaDiFlussoAutomaticoPianoOperativo"
        Me.ControlloDiagrammaDiFlussoAutomatico.Size = New System.Drawing.Size(684, 524)
        Me.ControlloDiagrammaDiFlussoAutomatico.TabIndex = 0
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonChiudi.Location = New System.Drawing.Point(600, 532)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonChiudi.TabIndex = 1
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'FormDiagrammaDiFlussoPianoOperativo
        '
        Me.AcceptButton = Me.ButtonChiudi
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonChiudi
        Me.ClientSize = New System.Drawing.Size(684, 562)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.ControlloDiagrammaDiFlussoAutomatico)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 600)
        Me.Name = "FormDiagrammaDiFlussoPianoOperativo"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormDiagrammaDiFlussoPianoOperativo"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ControlloDiagrammaDiFlussoAutomatico As LanleRix.ImageControls.DiagrammaDiFlussoAutomaticoChiamateDipendenti
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
End Class
