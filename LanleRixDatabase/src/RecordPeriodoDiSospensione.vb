''' <summary>
''' Immutable suspension period given by a start and an end date-time, both fixed by the
''' constructor.
''' </summary>
Friend Class RecordPeriodoDiSospensione

    Private DataOraInizio_internal As Date
    Private DataOraFine_internal As Date

#Region "Costruttore"

    ''' <summary>
    ''' The two dates are not compared, so an end before the start is accepted and stored as is.
    ''' </summary>
    Public Sub New(ByVal DataOraInizio As Date, ByVal DataOraFine As Date)
        Me.DataOraInizio_internal = DataOraInizio
        Me.DataOraFine_internal = DataOraFine
    End Sub

#End Region

#Region "Proprietà Classe"

    Public ReadOnly Property DataOraInizio() As Date
        Get
            Return Me.DataOraInizio_internal
        End Get
    End Property

    Public ReadOnly Property DataOraFine() As Date
        Get
            Return Me.DataOraFine_internal
        End Get
    End Property

#End Region

End Class
