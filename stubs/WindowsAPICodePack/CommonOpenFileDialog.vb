' Stand-in for the Windows API Code Pack (Microsoft.WindowsAPICodePack.Dialogs), a Windows-only library that no
' registry here serves: only the folder/file picker members that 006 FormUpgrade calls.
Namespace Microsoft.WindowsAPICodePack.Dialogs

    ''' <summary>
    ''' Stands in for the Windows API Code Pack's common file dialog (not to be had here), with the
    ''' members FormUpgrade uses: in folder-picker mode it shows a FolderBrowserDialog, otherwise an
    ''' OpenFileDialog; FileName is the chosen path.
    ''' </summary>
    Public Class CommonOpenFileDialog
        Public Property InitialDirectory As String = ""
        Public Property IsFolderPicker As Boolean
        Public Property FileName As String = ""

        Public Function ShowDialog() As CommonFileDialogResult
            If IsFolderPicker Then
                Using Dialogo As New System.Windows.Forms.FolderBrowserDialog
                    Dialogo.SelectedPath = InitialDirectory
                    If Dialogo.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return CommonFileDialogResult.Cancel
                    FileName = Dialogo.SelectedPath
                End Using
            Else
                Using Dialogo As New System.Windows.Forms.OpenFileDialog
                    Dialogo.InitialDirectory = InitialDirectory
                    If Dialogo.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return CommonFileDialogResult.Cancel
                    FileName = Dialogo.FileName
                End Using
            End If
            Return CommonFileDialogResult.Ok
        End Function
    End Class

    Public Enum CommonFileDialogResult
        None = 0
        Ok = 1
        Cancel = 2
    End Enum

End Namespace
