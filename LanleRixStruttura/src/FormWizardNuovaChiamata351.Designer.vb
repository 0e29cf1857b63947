<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWizardNuovaChiamata351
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
        Me.ButtonAvanti = New System.Windows.Forms.Button()
        Me.ButtonIndietro = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonCrea = New System.Windows.Forms.Button()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ControlloWizardNuovaChiamata = New LanleRix.Forms.WizardApriChiamata351()
        Me.SuspendLayout()
        'ButtonAvanti
        Me.ButtonAvanti.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAvanti.Location = New System.Drawing.Point(485, 440)
        Me.ButtonAvanti.Name = "ButtonAvanti"
        Me.ButtonAvanti.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAvanti.TabIndex = 1
        Me.ButtonAvanti.Text = "Avanti"
        Me.ButtonAvanti.UseVisualStyleBackColor = True
        'ButtonIndietro
        Me.ButtonIndietro.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonIndietro.Location = New System.Drawing.Point(405, 440)
        Me.ButtonIndietro.Name = "ButtonIndietro"
        Me.ButtonIndietro.Size = New System.Drawing.Size(75, 23)
        Me.ButtonIndietro.TabIndex = 2
        Me.ButtonIndietro.Text = "Indietro"
        Me.ButtonIndietro.UseVisualStyleBackColor = True
        'ButtonAnnulla
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(645, 440)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 3
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        'ButtonCrea
        Me.ButtonCrea.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCrea.Location = New System.Drawing.Point(565, 440)
        Me.ButtonCrea.Name = "ButtonCrea"
        Me.ButtonCrea.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCrea.TabIndex = 4
        Me.ButtonCrea.Text = "Crea"
        Me.ButtonCrea.UseVisualStyleBackColor = True
        'ButtonHelp
        Me.ButtonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonHelp.Location = New System.Drawing.Point(8, 440)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(32, 23)
        Me.ButtonHelp.TabIndex = 54
        Me.ButtonHelp.Text = "?"
        'ControlloWizardNuovaChiamata
        Me.ControlloWizardNuovaChiamata.Dock = System.Windows.Forms.DockStyle.Top
        Me.ControlloWizardNuovaChiamata.Location = New System.Drawing.Point(0, 0)
        Me.ControlloWizardNuovaChiamata.Name = "ControlloWizardNuovaChiamata"
        Me.ControlloWizardNuovaChiamata.Size = New System.Drawing.Size(732, 444)
        Me.ControlloWizardNuovaChiamata.TabIndex = 55
        'FormWizardNuovaChiamata351
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(732, 473)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonCrea)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.ControlloWizardNuovaChiamata)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormWizardNuovaChiamata351"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WizardNuovaChiamata350"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonCrea As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ControlloWizardNuovaChiamata As LanleRix.Forms.WizardApriChiamata351
End Class
