<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWizardAggiungiOperazioneSuccessiva
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonIndietro = New System.Windows.Forms.Button()
        Me.ButtonAvanti = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonEsegui = New System.Windows.Forms.Button()
        Me.ControlloWizardAggiungiOperazioneSuccessiva = New LanleRix.Forms.WizardOperazionePianoOperativo()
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
        Me.ButtonEsegui.Text = "Aggiungi operazione"
        Me.ButtonEsegui.UseVisualStyleBackColor = True
        '
        'ControlloWizardAggiungiOperazioneSuccessiva
        '
        Me.ControlloWizardAggiungiOperazioneSuccessiva.Dock = System.Windows.Forms.DockStyle.Top
        Me.ControlloWizardAggiungiOperazioneSuccessiva.Location = New System.Drawing.Point(0, 0)
        Me.ControlloWizardAggiungiOperazioneSuccessiva.Name = "ControlloWizardAggiungiOperazioneSuccessiva"
        Me.ControlloWizardAggiungiOperazioneSuccessiva.Size = New System.Drawing.Size(681, 352)
        Me.ControlloWizardAggiungiOperazioneSuccessiva.TabIndex = 5
        '
        'FormAggiungiOperazioneSuccessiva
        '
        Me.AcceptButton = Me.ButtonEsegui
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(681, 392)
        Me.Controls.Add(Me.ControlloWizardAggiungiOperazioneSuccessiva)
        Me.Controls.Add(Me.ButtonEsegui)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAggiungiOperazioneSuccessiva"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiOperazioneSuccessiva"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonIndietro As Button
    Friend WithEvents ButtonAvanti As Button
    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents ButtonEsegui As Button
    Friend WithEvents ControlloWizardAggiungiOperazioneSuccessiva As WizardOperazionePianoOperativo
End Class
