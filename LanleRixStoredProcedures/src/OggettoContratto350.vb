''' <summary>
''' Holds one contract record, made of two Guids, a description, a type, an expiry date and two
''' ticket counters. The constructor sets every value, and after that they can only be read through
''' read-only properties. ChiaveUnivoca joins the two Guids into one string key for the record.
''' </summary>
Public Class OggettoContratto350

    ''' <summary>
    ''' Together with SIDContratto_internal this forms ChiaveUnivoca, and the constructor is the
    ''' only place where either Guid is assigned.
    ''' </summary>
    Private SIDFornitoreSupporto_internal As Guid

    Private SIDContratto_internal As Guid

    Private DescrizioneContratto_internal As String

    ''' <summary>
    ''' This initializer, and those on the date and counters, never survive, because the only
    ''' constructor assigns every field.
    ''' </summary>
    Private TipoContratto_internal As TipoContrattoAssistenza = TipoContrattoAssistenza.SENZA_SCADENZA

    Private DataScadenzaContratto_internal As Date = DATA_DUMMY_internal

    Private NumeroTicketMax_internal As Integer = 0

    Private NumeroTicketUsati_internal As Integer = 0

    ''' <summary>
    ''' Stores the arguments without checks, so a Nothing description stays Nothing and
    ''' NumeroTicketUsati may exceed NumeroTicketMax.
    ''' </summary>
    Public Sub New(SIDFornitoreSupporto As Guid, _
                   SIDContratto As Guid, _
                   DescrizioneContratto As String, _
                   TipoContratto As TipoContrattoAssistenza, _
                   DataScadenzaContratto As Date, _
                   NumeroTicketMax As Integer, _
                   NumeroTicketUsati As Integer)


        SIDFornitoreSupporto_internal = SIDFornitoreSupporto
        SIDContratto_internal = SIDContratto
        DescrizioneContratto_internal = DescrizioneContratto
        TipoContratto_internal = TipoContratto
        DataScadenzaContratto_internal = DataScadenzaContratto
        NumeroTicketMax_internal = NumeroTicketMax
        NumeroTicketUsati_internal = NumeroTicketUsati


    End Sub

    ''' <summary>
    ''' Each Guid gives 36 characters of dashed text, so joining two with a dash always yields 73
    ''' characters, and each part sits at a fixed offset.
    ''' </summary>
    Public ReadOnly Property ChiaveUnivoca As String
        Get
            Return SIDFornitoreSupporto_internal.ToString & "-" & _
                SIDContratto_internal.ToString
        End Get
    End Property


    Public ReadOnly Property SIDFornitoreSupporto As Guid
        Get
            Return SIDFornitoreSupporto_internal
        End Get
    End Property

    Public ReadOnly Property SIDContratto As Guid
        Get
            Return SIDContratto_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneContratto As String
        Get
            Return DescrizioneContratto_internal
        End Get
    End Property

    Public ReadOnly Property TipoContratto As TipoContrattoAssistenza
        Get
            Return TipoContratto_internal
        End Get
    End Property

    Public ReadOnly Property DataScadenzaContratto As Date
        Get
            Return DataScadenzaContratto_internal
        End Get
    End Property

    Public ReadOnly Property NumeroTicketMax As Integer
        Get
            Return NumeroTicketMax_internal
        End Get
    End Property

    Public ReadOnly Property NumeroTicketUsati As Integer
        Get
            Return NumeroTicketUsati_internal
        End Get
    End Property


End Class
