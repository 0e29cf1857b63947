''' <summary>
''' Read-only coverage slot made of a weekday plus a start and end time, all set in the constructor.
''' </summary>
Friend Class RecordPeriodoDiCopertura

    Private GiornoSettimana_internal As GiorniSettimana
    Private OraInizio_internal As DateTime
    Private OraFine_internal As DateTime

#Region "Construttori classe"

    Public Sub New(ByVal Giorno As Byte, ByVal OraInizio As DateTime, ByVal OraFine As DateTime)
        ' The byte is cast to GiorniSettimana without a range check, and GiornoSettimana casts it
        ' back, so 3 passed in comes out as 3 whether or not the enum defines that value.
        GiornoSettimana_internal = CType(Giorno, GiorniSettimana)
        OraInizio_internal = OraInizio
        ' The start and end times are not compared, so an end earlier than the start is accepted.
        OraFine_internal = OraFine
    End Sub

#End Region

#Region "Proprieta Classe"

    Public ReadOnly Property GiornoSettimana() As Byte
        Get
            Return CType(GiornoSettimana_internal, Byte)
        End Get
    End Property

    Public ReadOnly Property OraInizio() As DateTime
        Get
            Return OraInizio_internal
        End Get
    End Property

    Public ReadOnly Property OraFine() As DateTime
        Get
            Return OraFine_internal
        End Get
    End Property

#End Region

End Class
