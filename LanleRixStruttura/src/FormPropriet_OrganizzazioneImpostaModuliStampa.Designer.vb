<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàOrganizzazioneImpostaModuliStampa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàOrganizzazioneImpostaModuliStampa))
        Me.CheckBoxModuloStampaBloccato = New System.Windows.Forms.CheckBox()
        Me.ImageComboModuliStampa = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelModuloStampa = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckBoxModuloStampaBloccato
        '
        Me.CheckBoxModuloStampaBloccato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxModuloStampaBloccato, "CheckBoxModuloStampaBloccato")
        Me.CheckBoxModuloStampaBloccato.Name = "CheckBoxModuloStampaBloccato"
        Me.CheckBoxModuloStampaBloccato.UseVisualStyleBackColor = False
        '
        'ImageComboModuliStampa
        '
        resources.ApplyResources(Me.ImageComboModuliStampa, "ImageComboModuliStampa")
        Me.ImageComboModuliStampa.Name = "ImageComboModuliStampa"
        Me.ImageComboModuliStampa.SelectedIndex = -1
        '
        'LabelModuloStampa
        '
        Me.LabelModuloStampa.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelModuloStampa, "LabelModuloStampa")
        Me.LabelModuloStampa.Name = "LabelModuloStampa"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'FormProprietàOrganizzazioneImpostaModuliStampa
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.CheckBoxModuloStampaBloccato)
        Me.Controls.Add(Me.ImageComboModuliStampa)
        Me.Controls.Add(Me.LabelModuloStampa)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàOrganizzazioneImpostaModuliStampa"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckBoxModuloStampaBloccato As System.Windows.Forms.CheckBox
    Friend WithEvents ImageComboModuliStampa As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelModuloStampa As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
End Class
