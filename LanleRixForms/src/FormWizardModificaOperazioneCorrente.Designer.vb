<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWizardModificaOperazioneCorrente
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
        Me.ButtonIndietro = New System.Windows.Forms.Button()
        Me.ButtonAvanti = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonEsegui = New System.Windows.Forms.Button()
        Me.ControlloWizardModificaOperazioneCorrente = New LanleRix.Forms.WizardOperazionePianoOperativo()
        Me.SuspendLayout()
        '
        'ButtonIndietro
        '
        Me.ButtonIndietro.Location = New System.Drawing.Point(296, 360)
        Me.ButtonIndietro.Name = "ButtonIndietro"
        Me.ButtonIndietro.Size = New System.Drawing.Size(75, 23)
        Me.ButtonIndietro.TabIndex = 1
        Me.ButtonIndietro.Text = "Indietro"
        Me.ButtonIndietro.UseVisualStyleBackColor = True
        '
        'ButtonAvanti
        '
        Me.ButtonAvanti.Location = New System.Drawing.Point(376, 360)
        Me.ButtonAvanti.Name = "ButtonAvanti"
        Me.ButtonAvanti.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAvanti.TabIndex = 2
        Me.ButtonAvanti.Text = "Avanti"
        Me.ButtonAvanti.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(600, 360)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 3
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonEsegui
        '
        Me.ButtonEsegui.Location = New System.Drawing.Point(456, 360)
        Me.ButtonEsegui.Name = "ButtonEsegui"
        Me.ButtonEsegui.Size = New System.Drawing.Size(139, 23)
        Me.ButtonEsegui.TabIndex = 4
        Me.ButtonEsegui.Text = "Modifica operazione"
        Me.ButtonEsegui.UseVisualStyleBackColor = True
        '
        'ControlloWizardModificaOperazioneCorrente
        '
        Me.ControlloWizardModificaOperazioneCorrente.Dock = System.Windows.Forms.DockStyle.Top
        Me.ControlloWizardModificaOperazioneCorrente.Location = New System.Drawing.Point(0, 0)
        Me.ControlloWizardModificaOperazioneCorrente.Name = "ControlloWizardModificaOperazioneCorrente"
        Me.ControlloWizardModificaOperazioneCorrente.Size = New System.Drawing.Size(681, 352)
        Me.ControlloWizardModificaOperazioneCorrente.TabIndex = 5
        '
        'FormWizardModificaOperazioneCorrente
        '
        Me.AcceptButton = Me.ButtonEsegui
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(681, 392)
        Me.Controls.Add(Me.ControlloWizardModificaOperazioneCorrente)
        Me.Controls.Add(Me.ButtonEsegui)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormWizardModificaOperazioneCorrente"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiOperazioneSuccessiva"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonEsegui As System.Windows.Forms.Button
    Friend WithEvents ControlloWizardModificaOperazioneCorrente As LanleRix.Forms.WizardOperazionePianoOperativo
End Class
