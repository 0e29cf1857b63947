<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàEMailServer350ModelloModifica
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
        Me.ButtonSalvaCome = New System.Windows.Forms.Button
        Me.ButtonSalvaEChiudi = New System.Windows.Forms.Button
        Me.ButtonChiudi = New System.Windows.Forms.Button
        Me.ControlloMailFormAvanzato = New LanleRix.Forms.MailTemplate350
        Me.SuspendLayout()
        '
        'ButtonSalvaCome
        '
        Me.ButtonSalvaCome.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSalvaCome.Location = New System.Drawing.Point(656, 532)
        Me.ButtonSalvaCome.Name = "ButtonSalvaCome"
        Me.ButtonSalvaCome.Size = New System.Drawing.Size(96, 23)
        Me.ButtonSalvaCome.TabIndex = 6
        Me.ButtonSalvaCome.Text = "Salva come"
        Me.ButtonSalvaCome.UseVisualStyleBackColor = True
        '
        'ButtonSalvaEChiudi
        '
        Me.ButtonSalvaEChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSalvaEChiudi.Location = New System.Drawing.Point(552, 532)
        Me.ButtonSalvaEChiudi.Name = "ButtonSalvaEChiudi"
        Me.ButtonSalvaEChiudi.Size = New System.Drawing.Size(96, 23)
        Me.ButtonSalvaEChiudi.TabIndex = 5
        Me.ButtonSalvaEChiudi.Text = "Salva e chiudi"
        Me.ButtonSalvaEChiudi.UseVisualStyleBackColor = True
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonChiudi.Location = New System.Drawing.Point(760, 532)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(96, 23)
        Me.ButtonChiudi.TabIndex = 4
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'ControlloMailFormAvanzato
        '
        Me.ControlloMailFormAvanzato.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloMailFormAvanzato.Location = New System.Drawing.Point(0, 0)
        Me.ControlloMailFormAvanzato.Name = "ControlloMailFormAvanzato"
        Me.ControlloMailFormAvanzato.Size = New System.Drawing.Size(865, 527)
        Me.ControlloMailFormAvanzato.TabIndex = 1
        '
        'FormProprietàEMailServer350ModelloModifica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(864, 561)
        Me.Controls.Add(Me.ButtonSalvaCome)
        Me.Controls.Add(Me.ButtonSalvaEChiudi)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.ControlloMailFormAvanzato)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(729, 600)
        Me.Name = "FormProprietàEMailServer350ModelloModifica"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormProprietàEMailServer350ModelloModifica"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ControlloMailFormAvanzato As LanleRix.Forms.MailTemplate350
    Friend WithEvents ButtonSalvaCome As System.Windows.Forms.Button
    Friend WithEvents ButtonSalvaEChiudi As System.Windows.Forms.Button
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
End Class
