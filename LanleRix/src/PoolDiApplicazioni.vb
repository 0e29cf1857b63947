''' <summary>
''' Immutable pair of a short name and an extended name, both set once by the constructor and
''' exposed as read-only properties.
''' </summary>
Public Class PoolDiApplicazioni

    Private NomeInterno As String
    Private NomeEstesoInterno As String

    Public Sub New(Nome As String, NomeEsteso As String)
        NomeInterno = Nome
        NomeEstesoInterno = NomeEsteso
    End Sub

    Public ReadOnly Property Nome As String
        Get
            Return NomeInterno
        End Get
    End Property

    Public ReadOnly Property NomeEsteso As String
        Get
            Return NomeEstesoInterno
        End Get
    End Property

End Class
