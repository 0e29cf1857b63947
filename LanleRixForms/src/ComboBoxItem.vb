' Item for combo box
Public Class ComboBoxItem

    Public Text As String
    Public Value As Object

    ' Override the ToString method, otherwise
    ' the combo box will display the type name
    Public Overrides Function ToString() As String
        ' The combo box shows Text; Value is never displayed.
        Return Text
    End Function
End Class
