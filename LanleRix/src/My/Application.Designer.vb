Namespace My

    ''' <summary>
    ''' The program's start (MyType WindowsForms): the main window is FormMDIMain, and the
    ''' application ends when it closes.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.LanleRix.FormMDIMain
        End Sub

    End Class

End Namespace
