<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàMessaggioInviato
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
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.ControlloCorpoMail = New LanleRix.Forms.MailForm350CorpoMailSolaLettura()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChiudi.Location = New System.Drawing.Point(704, 432)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonChiudi.TabIndex = 1
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'ControlloCorpoMail
        '
        Me.ControlloCorpoMail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloCorpoMail.Location = New System.Drawing.Point(0, 0)
        Me.ControlloCorpoMail.Name = "ControlloCorpoMail"
        Me.ControlloCorpoMail.Size = New System.Drawing.Size(784, 425)
        Me.ControlloCorpoMail.TabIndex = 2
        '
        'FormProprietàMessaggioInviato
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 461)
        Me.Controls.Add(Me.ControlloCorpoMail)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 500)
        Me.Name = "FormProprietàMessaggioInviato"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormProprietàMessaggioInviato"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents ControlloCorpoMail As LanleRix.Forms.MailForm350CorpoMailSolaLettura
End Class
