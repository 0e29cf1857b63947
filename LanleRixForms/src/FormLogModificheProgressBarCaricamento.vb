''' <summary>
''' Exposes a form's progress bar so loading code can set Maximum first, then advance Value (the bar
''' rejects values above Maximum), and close the form with Chiudi.
''' </summary>
Public Class FormLogModificheProgressBarCaricamento

    Public Sub ShowDialogConDati()
        ' Show returns at once, so the caller keeps running and updates Value while the form stays
        ' open.
        Show()
    End Sub
    Property Value As Integer
        Get
            Return ProgressBarCaricamento.Value
        End Get

        Set(value As Integer)
            ProgressBarCaricamento.Value = value
        End Set
    End Property
    Property Maximum As Integer
        Get
            Return ProgressBarCaricamento.Maximum
        End Get

        Set(value As Integer)
            ProgressBarCaricamento.Maximum = value
        End Set
    End Property

    Sub Chiudi()
        Close()
    End Sub

End Class
