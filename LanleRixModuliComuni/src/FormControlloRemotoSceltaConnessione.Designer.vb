<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormControlloRemotoSceltaConnessione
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RadioButtonIndirizzoIP = New System.Windows.Forms.RadioButton()
        Me.LabelNomeNetBIOS = New System.Windows.Forms.Label()
        Me.ComboBoxListaIndirizziIP = New System.Windows.Forms.ComboBox()
        Me.RadioButtonNomeNetBIOS = New System.Windows.Forms.RadioButton()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonConnetti = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'RadioButtonIndirizzoIP
        '
        Me.RadioButtonIndirizzoIP.AutoSize = True
        Me.RadioButtonIndirizzoIP.Location = New System.Drawing.Point(16, 56)
        Me.RadioButtonIndirizzoIP.Name = "RadioButtonIndirizzoIP"
        Me.RadioButtonIndirizzoIP.Size = New System.Drawing.Size(76, 17)
        Me.RadioButtonIndirizzoIP.TabIndex = 0
        Me.RadioButtonIndirizzoIP.TabStop = True
        Me.RadioButtonIndirizzoIP.Text = "Indirizzo IP"
        Me.RadioButtonIndirizzoIP.UseVisualStyleBackColor = True
        '
        'LabelNomeNetBIOS
        '
        Me.LabelNomeNetBIOS.BackColor = System.Drawing.Color.White
        Me.LabelNomeNetBIOS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelNomeNetBIOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNomeNetBIOS.Location = New System.Drawing.Point(120, 24)
        Me.LabelNomeNetBIOS.Name = "LabelNomeNetBIOS"
        Me.LabelNomeNetBIOS.Size = New System.Drawing.Size(256, 24)
        Me.LabelNomeNetBIOS.TabIndex = 1
        Me.LabelNomeNetBIOS.Text = "LabelNomeNetBIOS"
        Me.LabelNomeNetBIOS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBoxListaIndirizziIP
        '
        Me.ComboBoxListaIndirizziIP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxListaIndirizziIP.FormattingEnabled = True
        Me.ComboBoxListaIndirizziIP.Location = New System.Drawing.Point(120, 56)
        Me.ComboBoxListaIndirizziIP.Name = "ComboBoxListaIndirizziIP"
        Me.ComboBoxListaIndirizziIP.Size = New System.Drawing.Size(256, 21)
        Me.ComboBoxListaIndirizziIP.TabIndex = 2
        '
        'RadioButtonNomeNetBIOS
        '
        Me.RadioButtonNomeNetBIOS.AutoSize = True
        Me.RadioButtonNomeNetBIOS.Checked = True
        Me.RadioButtonNomeNetBIOS.Location = New System.Drawing.Point(16, 24)
        Me.RadioButtonNomeNetBIOS.Name = "RadioButtonNomeNetBIOS"
        Me.RadioButtonNomeNetBIOS.Size = New System.Drawing.Size(98, 17)
        Me.RadioButtonNomeNetBIOS.TabIndex = 3
        Me.RadioButtonNomeNetBIOS.TabStop = True
        Me.RadioButtonNomeNetBIOS.Text = "Nome NetBIOS"
        Me.RadioButtonNomeNetBIOS.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(304, 96)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 6
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonConnetti
        '
        Me.ButtonConnetti.Location = New System.Drawing.Point(224, 96)
        Me.ButtonConnetti.Name = "ButtonConnetti"
        Me.ButtonConnetti.Size = New System.Drawing.Size(75, 23)
        Me.ButtonConnetti.TabIndex = 7
        Me.ButtonConnetti.Text = "Connetti"
        Me.ButtonConnetti.UseVisualStyleBackColor = True
        '
        'FormControlloRemotoSceltaConnessione
        '
        Me.AcceptButton = Me.ButtonConnetti
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(386, 128)
        Me.Controls.Add(Me.ButtonConnetti)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.RadioButtonNomeNetBIOS)
        Me.Controls.Add(Me.ComboBoxListaIndirizziIP)
        Me.Controls.Add(Me.LabelNomeNetBIOS)
        Me.Controls.Add(Me.RadioButtonIndirizzoIP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormControlloRemotoSceltaConnessione"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormControlloRemotoSceltaConnessione"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButtonIndirizzoIP As System.Windows.Forms.RadioButton
    Friend WithEvents LabelNomeNetBIOS As System.Windows.Forms.Label
    Friend WithEvents ComboBoxListaIndirizziIP As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonNomeNetBIOS As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonConnetti As System.Windows.Forms.Button
End Class
