Partial Class OggettoTextBox

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LabelText = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelText
        '
        Me.LabelText.BackColor = System.Drawing.Color.White
        Me.LabelText.Location = New System.Drawing.Point(0, 0)
        Me.LabelText.Name = "LabelText"
        Me.LabelText.Size = New System.Drawing.Size(232, 16)
        Me.LabelText.TabIndex = 1
        Me.LabelText.Text = "LabelText"
        '
        'OggettoTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelText)
        Me.Name = "OggettoTextBox"
        Me.Size = New System.Drawing.Size(256, 55)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelText As System.Windows.Forms.Label

End Class
