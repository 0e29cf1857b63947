''' <summary>
''' Holds a name and a number, both set once in the constructor and exposed read-only. The Integer
''' argument is widened and stored as Long.
''' </summary>
Public Class SitoWeb
    Dim NomeSitoInterno As String
    Dim NumeroSitoInterno As Long

    Public Sub New(ByVal Nome As String, ByVal Numero As Integer)
        NomeSitoInterno = Nome
        NumeroSitoInterno = Numero
    End Sub

    Public ReadOnly Property Nome() As String
        Get
            Return NomeSitoInterno
        End Get
    End Property

    Public ReadOnly Property Numero() As Long
        Get
            Return NumeroSitoInterno
        End Get
    End Property

End Class
