<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SceltaIndirizzoConnessioneRemota302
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RadioButtonIndirizzoIPv6 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonIndirizzoIPv4 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonNomeNetBIOS = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'RadioButtonIndirizzoIPv6
        '
        Me.RadioButtonIndirizzoIPv6.AutoSize = True
        Me.RadioButtonIndirizzoIPv6.Location = New System.Drawing.Point(8, 72)
        Me.RadioButtonIndirizzoIPv6.Name = "RadioButtonIndirizzoIPv6"
        Me.RadioButtonIndirizzoIPv6.Size = New System.Drawing.Size(88, 17)
        Me.RadioButtonIndirizzoIPv6.TabIndex = 36
        Me.RadioButtonIndirizzoIPv6.TabStop = True
        Me.RadioButtonIndirizzoIPv6.Text = "Indirizzo IPv6"
        Me.RadioButtonIndirizzoIPv6.UseVisualStyleBackColor = True
        '
        'RadioButtonIndirizzoIPv4
        '
        Me.RadioButtonIndirizzoIPv4.AutoSize = True
        Me.RadioButtonIndirizzoIPv4.Location = New System.Drawing.Point(8, 40)
        Me.RadioButtonIndirizzoIPv4.Name = "RadioButtonIndirizzoIPv4"
        Me.RadioButtonIndirizzoIPv4.Size = New System.Drawing.Size(88, 17)
        Me.RadioButtonIndirizzoIPv4.TabIndex = 35
        Me.RadioButtonIndirizzoIPv4.TabStop = True
        Me.RadioButtonIndirizzoIPv4.Text = "Indirizzo IPv4"
        Me.RadioButtonIndirizzoIPv4.UseVisualStyleBackColor = True
        '
        'RadioButtonNomeNetBIOS
        '
        Me.RadioButtonNomeNetBIOS.AutoSize = True
        Me.RadioButtonNomeNetBIOS.Location = New System.Drawing.Point(8, 8)
        Me.RadioButtonNomeNetBIOS.Name = "RadioButtonNomeNetBIOS"
        Me.RadioButtonNomeNetBIOS.Size = New System.Drawing.Size(98, 17)
        Me.RadioButtonNomeNetBIOS.TabIndex = 34
        Me.RadioButtonNomeNetBIOS.TabStop = True
        Me.RadioButtonNomeNetBIOS.Text = "Nome NetBIOS"
        Me.RadioButtonNomeNetBIOS.UseVisualStyleBackColor = True
        '
        'SceltaIndirizzoConnessioneRemota
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RadioButtonIndirizzoIPv6)
        Me.Controls.Add(Me.RadioButtonIndirizzoIPv4)
        Me.Controls.Add(Me.RadioButtonNomeNetBIOS)
        Me.Name = "SceltaIndirizzoConnessioneRemota"
        Me.Size = New System.Drawing.Size(150, 98)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RadioButtonIndirizzoIPv6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonIndirizzoIPv4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonNomeNetBIOS As System.Windows.Forms.RadioButton

End Class
