Partial Class FormElencoBacklogEreditato

 Inherits FormMDIChildGenerico

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'FormElencoBacklogEreditato
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 323)
        Me.Name = "FormElencoBacklogEreditato"
        Me.Text = NOME_COLONNA_BACKLOG
        Me.ResumeLayout(False)

    End Sub

End Class
