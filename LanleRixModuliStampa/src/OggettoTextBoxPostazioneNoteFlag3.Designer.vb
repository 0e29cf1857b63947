Partial Class OggettoTextBoxPostazioneNoteFlag3
    Inherits OggettoTextBox

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        ' 
        ' OggettoTextBoxNoteFlag3
        ' 
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxNoteFlag3"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)
    End Sub

End Class
