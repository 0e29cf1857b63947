<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàEMailServer350WizardModelloCrea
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
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonEsegui = New System.Windows.Forms.Button()
        Me.ButtonIndietro = New System.Windows.Forms.Button()
        Me.ButtonAvanti = New System.Windows.Forms.Button()
        Me.ControlloWizardCreaNuovoModelloMail = New LanleRix.Forms.WizardCreaNuovoModelloMail()
        Me.SuspendLayout()
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.Location = New System.Drawing.Point(649, 434)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 8
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonEsegui
        '
        Me.ButtonEsegui.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonEsegui.Location = New System.Drawing.Point(569, 434)
        Me.ButtonEsegui.Name = "ButtonEsegui"
        Me.ButtonEsegui.Size = New System.Drawing.Size(75, 23)
        Me.ButtonEsegui.TabIndex = 7
        Me.ButtonEsegui.Text = "Modifica"
        Me.ButtonEsegui.UseVisualStyleBackColor = True
        '
        'ButtonIndietro
        '
        Me.ButtonIndietro.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonIndietro.Location = New System.Drawing.Point(409, 434)
        Me.ButtonIndietro.Name = "ButtonIndietro"
        Me.ButtonIndietro.Size = New System.Drawing.Size(75, 23)
        Me.ButtonIndietro.TabIndex = 6
        Me.ButtonIndietro.Text = "Indietro"
        Me.ButtonIndietro.UseVisualStyleBackColor = True
        '
        'ButtonAvanti
        '
        Me.ButtonAvanti.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAvanti.Location = New System.Drawing.Point(489, 434)
        Me.ButtonAvanti.Name = "ButtonAvanti"
        Me.ButtonAvanti.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAvanti.TabIndex = 5
        Me.ButtonAvanti.Text = "Avanti"
        Me.ButtonAvanti.UseVisualStyleBackColor = True
        '
        'ControlloWizardCreaNuovoModelloMail
        '
        Me.ControlloWizardCreaNuovoModelloMail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloWizardCreaNuovoModelloMail.Location = New System.Drawing.Point(0, 0)
        Me.ControlloWizardCreaNuovoModelloMail.Name = "ControlloWizardCreaNuovoModelloMail"
        Me.ControlloWizardCreaNuovoModelloMail.Size = New System.Drawing.Size(737, 426)
        Me.ControlloWizardCreaNuovoModelloMail.TabIndex = 1
        '
        'FormProprietàEMailServer350WizardModelloCrea
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 461)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonEsegui)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.ControlloWizardCreaNuovoModelloMail)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 500)
        Me.Name = "FormProprietàEMailServer350WizardModelloCrea"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormProprietàEMailServer350WizardModelloCrea"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ControlloWizardCreaNuovoModelloMail As LanleRix.Forms.WizardCreaNuovoModelloMail
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonEsegui As System.Windows.Forms.Button
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
End Class
