Imports System.ComponentModel

Partial Class OggettoTextBoxTicketPrioritàMinutiFix

    Private components As IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        SuspendLayout()
        '
        'OggettoTextBoxTicketPrioritàMinutiFix
        '
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Name = "OggettoTextBoxTicketPrioritàMinutiFix"
        Size = New Size(100, 150)
        ResumeLayout(False)

    End Sub

End Class
