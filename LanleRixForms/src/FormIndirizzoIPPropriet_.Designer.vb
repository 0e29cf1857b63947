<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormIndirizzoIPProprietà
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
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxIndirizzoIP = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneIndirizzoIP = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(208, 56)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 64
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(128, 56)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 63
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'TextBoxIndirizzoIP
        '
        Me.TextBoxIndirizzoIP.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxIndirizzoIP.Name = "TextBoxIndirizzoIP"
        Me.TextBoxIndirizzoIP.Size = New System.Drawing.Size(272, 20)
        Me.TextBoxIndirizzoIP.TabIndex = 68
        Me.TextBoxIndirizzoIP.Text = "TextBoxIndirizzoIP"
        '
        'LabelDescrizioneIndirizzoIP
        '
        Me.LabelDescrizioneIndirizzoIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneIndirizzoIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneIndirizzoIP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneIndirizzoIP.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneIndirizzoIP.Name = "LabelDescrizioneIndirizzoIP"
        Me.LabelDescrizioneIndirizzoIP.Size = New System.Drawing.Size(272, 16)
        Me.LabelDescrizioneIndirizzoIP.TabIndex = 67
        Me.LabelDescrizioneIndirizzoIP.Text = "Indirizzo IP"
        Me.LabelDescrizioneIndirizzoIP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormIndirizzoIPProprietà
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(287, 87)
        Me.Controls.Add(Me.TextBoxIndirizzoIP)
        Me.Controls.Add(Me.LabelDescrizioneIndirizzoIP)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormIndirizzoIPProprietà"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormIndirizzoIPProprietà"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxIndirizzoIP As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneIndirizzoIP As System.Windows.Forms.Label
End Class
