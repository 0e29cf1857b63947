Imports System.Windows.Forms

''' <summary>
''' Pairs a display text with any value for a combobox entry.
''' </summary>
Public Class ComboBoxTraditionalItem
    Public Text As String
    Public Value As Object

    ' This function will enable the combobox to display the Text property
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
