<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàTipoProblema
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonApplica = New System.Windows.Forms.Button()
        Me.ControlloTipoProblema = New LanleRix.Forms.ProprietàTipoProblema()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(288, 584)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(72, 23)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(448, 584)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(72, 23)
        Me.ButtonAnnulla.TabIndex = 2
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonApplica
        '
        Me.ButtonApplica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonApplica.Enabled = False
        Me.ButtonApplica.Location = New System.Drawing.Point(368, 584)
        Me.ButtonApplica.Name = "ButtonApplica"
        Me.ButtonApplica.Size = New System.Drawing.Size(72, 23)
        Me.ButtonApplica.TabIndex = 3
        Me.ButtonApplica.Text = "Applica"
        Me.ButtonApplica.UseVisualStyleBackColor = True
        '
        'ControlloTipoProblema
        '
        Me.ControlloTipoProblema.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloTipoProblema.Location = New System.Drawing.Point(0, 0)
        Me.ControlloTipoProblema.Name = "ControlloTipoProblema"
        Me.ControlloTipoProblema.Size = New System.Drawing.Size(535, 583)
        Me.ControlloTipoProblema.TabIndex = 4
        '
        'ButtonHelp
        '
        Me.ButtonHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonHelp.Location = New System.Drawing.Point(8, 584)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(24, 23)
        Me.ButtonHelp.TabIndex = 35
        Me.ButtonHelp.Text = "?"
        '
        'FormProprietàTipoProblema
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(534, 611)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonApplica)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ControlloTipoProblema)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(550, 650)
        Me.Name = "FormProprietàTipoProblema"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormProprietàTipoProblema350"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents ButtonApplica As Button
    Friend WithEvents ControlloTipoProblema As LanleRix.Forms.ProprietàTipoProblema
    Friend WithEvents ButtonHelp As Button
End Class
