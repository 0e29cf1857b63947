<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DropDownAutocompleteIfContains
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ComboBoxAutocomplete = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'ComboBoxAutocomplete
        '
        Me.ComboBoxAutocomplete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxAutocomplete.FormattingEnabled = True
        Me.ComboBoxAutocomplete.Location = New System.Drawing.Point(0, 0)
        Me.ComboBoxAutocomplete.Name = "ComboBoxAutocomplete"
        Me.ComboBoxAutocomplete.Size = New System.Drawing.Size(237, 21)
        Me.ComboBoxAutocomplete.TabIndex = 1
        '
        'DropDownAutocompleteIfContains
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBoxAutocomplete)
        Me.Name = "DropDownAutocompleteIfContains"
        Me.Size = New System.Drawing.Size(237, 26)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ComboBoxAutocomplete As System.Windows.Forms.ComboBox

End Class
