<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàOrganizzazioneSceltaValoriLogAsset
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàOrganizzazioneSceltaValoriLogAsset))
        Me.CheckBoxLogModificheIPv4 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLogModificheIPv6 = New System.Windows.Forms.CheckBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckBoxLogModificheIPv4
        '
        resources.ApplyResources(Me.CheckBoxLogModificheIPv4, "CheckBoxLogModificheIPv4")
        Me.CheckBoxLogModificheIPv4.Name = "CheckBoxLogModificheIPv4"
        Me.CheckBoxLogModificheIPv4.UseVisualStyleBackColor = True
        '
        'CheckBoxLogModificheIPv6
        '
        resources.ApplyResources(Me.CheckBoxLogModificheIPv6, "CheckBoxLogModificheIPv6")
        Me.CheckBoxLogModificheIPv6.Name = "CheckBoxLogModificheIPv6"
        Me.CheckBoxLogModificheIPv6.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'FormProprietàOrganizzazioneSceltaValoriLogAsset
        '
        resources.ApplyResources(Me, "$this")
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.CheckBoxLogModificheIPv6)
        Me.Controls.Add(Me.CheckBoxLogModificheIPv4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàOrganizzazioneSceltaValoriLogAsset"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CheckBoxLogModificheIPv4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLogModificheIPv6 As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
End Class
