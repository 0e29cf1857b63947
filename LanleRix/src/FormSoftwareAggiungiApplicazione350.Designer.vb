<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSoftwareAggiungiApplicazione350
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSoftwareAggiungiApplicazione350))
        Me.ImageComboSoftwareProvider = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelSoftwareProvider = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelDescrizioneComponente = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneComponente = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'ImageComboSoftwareProvider
        '
        resources.ApplyResources(Me.ImageComboSoftwareProvider, "ImageComboSoftwareProvider")
        Me.ImageComboSoftwareProvider.Name = "ImageComboSoftwareProvider"
        Me.ImageComboSoftwareProvider.SelectedIndex = -1
        '
        'LabelSoftwareProvider
        '
        Me.LabelSoftwareProvider.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSoftwareProvider, "LabelSoftwareProvider")
        Me.LabelSoftwareProvider.Name = "LabelSoftwareProvider"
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
        'LabelDescrizioneComponente
        '
        Me.LabelDescrizioneComponente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneComponente, "LabelDescrizioneComponente")
        Me.LabelDescrizioneComponente.Name = "LabelDescrizioneComponente"
        '
        'TextBoxDescrizioneComponente
        '
        resources.ApplyResources(Me.TextBoxDescrizioneComponente, "TextBoxDescrizioneComponente")
        Me.TextBoxDescrizioneComponente.Name = "TextBoxDescrizioneComponente"
        '
        'FormSoftwareAggiungiApplicazione350
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ImageComboSoftwareProvider)
        Me.Controls.Add(Me.LabelSoftwareProvider)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneComponente)
        Me.Controls.Add(Me.TextBoxDescrizioneComponente)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSoftwareAggiungiApplicazione350"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageComboSoftwareProvider As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelSoftwareProvider As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneComponente As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneComponente As System.Windows.Forms.TextBox
End Class
