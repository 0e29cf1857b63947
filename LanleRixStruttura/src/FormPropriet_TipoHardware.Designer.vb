<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormProprietàTipoHardware
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàTipoHardware))
        Me.ButtonSfoglia = New System.Windows.Forms.Button()
        Me.TextBoxDescrizioneTipo = New System.Windows.Forms.TextBox()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelDescrizioneTipo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonSfoglia
        '
        resources.ApplyResources(Me.ButtonSfoglia, "ButtonSfoglia")
        Me.ButtonSfoglia.Name = "ButtonSfoglia"
        '
        'TextBoxDescrizioneTipo
        '
        resources.ApplyResources(Me.TextBoxDescrizioneTipo, "TextBoxDescrizioneTipo")
        Me.TextBoxDescrizioneTipo.Name = "TextBoxDescrizioneTipo"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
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
        'LabelDescrizioneTipo
        '
        Me.LabelDescrizioneTipo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneTipo, "LabelDescrizioneTipo")
        Me.LabelDescrizioneTipo.Name = "LabelDescrizioneTipo"
        '
        'FormProprietàTipoHardware
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.TextBoxDescrizioneTipo)
        Me.Controls.Add(Me.ButtonSfoglia)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneTipo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàTipoHardware"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonSfoglia As Button
    Friend WithEvents TextBoxDescrizioneTipo As TextBox
    Friend WithEvents ButtonHelp As Button
    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents ButtonOK As Button
    Friend WithEvents LabelDescrizioneTipo As Label
End Class
