''' <summary>
''' The choice between two lists that the tree's Enumera routines ask for: a caption, a question
''' and two buttons in the order the callers pass them. Closing the dialog without pressing a
''' button returns BUTTON_NESSUNO.
''' </summary>
Public Class FormDialogSelezioneGenerico
    Inherits System.Windows.Forms.Form

    Private Scelta_internal As DialogSelezioneGenericoBottoni = DialogSelezioneGenericoBottoni.BUTTON_NESSUNO
    Private ReadOnly LabelMessaggio As New Label With {.AutoSize = False, .Dock = DockStyle.Top, .Height = 60, .Padding = New Padding(8)}
    Private ReadOnly Bottone1 As New Button With {.Width = 160}
    Private ReadOnly Bottone2 As New Button With {.Width = 160}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(360, 110)
        Bottone1.Location = New Point(12, 72)
        Bottone2.Location = New Point(188, 72)
        Controls.AddRange(New Control() {LabelMessaggio, Bottone1, Bottone2})
        AddHandler Bottone1.Click, Sub() Chiudi(DialogSelezioneGenericoBottoni.BUTTON_1)
        AddHandler Bottone2.Click, Sub() Chiudi(DialogSelezioneGenericoBottoni.BUTTON_2)
    End Sub

    Public Function ShowDialogConDati(ByVal Titolo As String, ByVal Messaggio As String, ByVal TestoBottone1 As String, ByVal TestoBottone2 As String) As DialogSelezioneGenericoBottoni
        Text = Titolo
        LabelMessaggio.Text = Messaggio
        Bottone1.Text = TestoBottone1
        Bottone2.Text = TestoBottone2
        ShowDialog()
        Return Scelta_internal
    End Function

    Private Sub Chiudi(ByVal Scelta As DialogSelezioneGenericoBottoni)
        Scelta_internal = Scelta
        Close()
    End Sub

End Class
