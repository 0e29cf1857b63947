''' <summary>
''' Tag of an item of the suspension-type combo (ControlloCondizionatoEreditatoSelezioneTipoSospensione350_light):
''' the SID of the suspension type and its description.
''' </summary>
Public Class OggettoSospensione
    Private SIDSospensione_internal As System.Guid
    Private DescrizioneSospensione_internal As String = ""

    Public Sub New(ByVal SIDSospensione As System.Guid, ByVal DescrizioneSospensione As String)
        Me.SIDSospensione_internal = SIDSospensione
        Me.DescrizioneSospensione_internal = DescrizioneSospensione
    End Sub

    Public ReadOnly Property SIDSospensione() As Guid
        Get
            Return SIDSospensione_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneSospensione() As String
        Get
            Return DescrizioneSospensione_internal
        End Get
    End Property
End Class
