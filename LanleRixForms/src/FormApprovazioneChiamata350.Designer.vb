<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormApprovazioneChiamata350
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
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonApprovaODisapprova = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ControlloApprovazioneChiamata = New LanleRix.Forms.ApprovaChiamata350()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonApprovaODisapprova
        '
        Me.ButtonApprovaODisapprova.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonApprovaODisapprova.Location = New System.Drawing.Point(368, 304)
        Me.ButtonApprovaODisapprova.Name = "ButtonApprovaODisapprova"
        Me.ButtonApprovaODisapprova.Size = New System.Drawing.Size(75, 24)
        Me.ButtonApprovaODisapprova.TabIndex = 1
        Me.ButtonApprovaODisapprova.Text = "Approva"
        Me.ButtonApprovaODisapprova.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(448, 304)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 24)
        Me.ButtonAnnulla.TabIndex = 2
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ControlloApprovazioneChiamata
        '
        Me.ControlloApprovazioneChiamata.Dock = System.Windows.Forms.DockStyle.Top
        Me.ControlloApprovazioneChiamata.Location = New System.Drawing.Point(0, 0)
        Me.ControlloApprovazioneChiamata.Name = "ControlloApprovazioneChiamata"
        Me.ControlloApprovazioneChiamata.Size = New System.Drawing.Size(531, 296)
        Me.ControlloApprovazioneChiamata.TabIndex = 0
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonHelp.Location = New System.Drawing.Point(8, 304)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(32, 24)
        Me.ButtonHelp.TabIndex = 48
        Me.ButtonHelp.Text = "?"
        '
        'FormApprovazioneChiamata350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(531, 339)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonApprovaODisapprova)
        Me.Controls.Add(Me.ControlloApprovazioneChiamata)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormApprovazioneChiamata350"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormApprovazioneChiamata350"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ControlloApprovazioneChiamata As LanleRix.Forms.ApprovaChiamata350
    Friend WithEvents ButtonApprovaODisapprova As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
End Class
