''' <summary>
''' Holds a wider call record as a value type of public fields. Beyond the kinds of data in
''' OggettoChiamata300, it adds the organisation description, an external call code, alternative
''' contact details, problem and solution classifications, evaluation, cancellation and work-time
''' tracking. The call state and the object kind use enumerations declared in StoredProcedures.
''' Suspension and work time are stored as whole seconds and exposed as TimeSpan values through two
''' read-only properties. As with any Structure, assignment copies every field.
''' </summary>
Public Structure OggettoChiamata350
    Public SIDOrganizzazione As System.Guid
    Public DescrizioneOrganizzazione As String
    Public AnnoRiferimento As Integer
    ''' <summary>
    ''' Unlike OggettoChiamata300, which stores this number as a Long, this is a 32-bit Integer.
    ''' </summary>
    Public NumeroChiamata As Integer
    Public SIDFornitoreSupporto As System.Guid
    Public CodiceChiamataEsterna As String
    Public DataScadenzaAttività As Date
    Public PercentualeCompletamento As Byte
    Public SIDContratto As System.Guid
    Public SIDPriorità As System.Guid
    Public SIDCopertura As System.Guid
    Public DataApertura As Date
    Public LoginOperatoreApertura As String
    Public DataProssimaScadenza As Date
    Public StatoChiamata As StoredProcedures.StatusChiamata
    Public SIDGruppoSupporto As System.Guid
    Public DataPrimaAssegnazione As Date
    Public LoginOperatoreAssegnazione As String
    Public LoginOperatoreAssegnato As String
    Public DataSospensione As Date
    Public LoginOperatoreSospensione As String
    Public SIDSospensione As System.Guid
    Public DataChiusura As Date
    Public LoginOperatoreChiusura As String
    Public SIDFlag1 As System.Guid
    Public NoteFlag1 As String
    Public SIDFlag2 As System.Guid
    Public NoteFlag2 As String
    Public SIDFlag3 As System.Guid
    Public NoteFlag3 As String
    Public LoginOperatoreModifica As String
    Public DataModifica As Date
    ''' <summary>
    ''' Kept in seconds here, whereas OggettoChiamata300 stores suspension time in minutes.
    ''' </summary>
    Public SecondiSospensioneTotali As Integer
    Public SIDTipoChiamata As System.Guid
    Public DataAssegnazioneCorrente As Date
    Public TipoOggetto As StoredProcedures.TipoOggettoChiamata
    Public SIDOggetto As System.Guid
    Public SIDPostazioneContatto As System.Guid
    Public NomeContattoAlternativo As String
    Public TelefonoContattoAlternativo As String
    Public EMailContattoAlternativo As String
    Public IndirizzoContattoAlternativo As String
    Public NoteContattoAlternativo As String
    Public SIDTipoProblema1 As System.Guid
    Public SIDTipoProblema2 As System.Guid
    Public SIDTipoProblema3 As System.Guid
    Public TitoloProblema As String
    Public NoteProblema As String
    Public SIDTipoGruppoSupporto1 As System.Guid
    Public SIDTipoGruppoSupporto2 As System.Guid
    Public DataAnnullamento As Date
    Public LoginOperatoreAnnullamento As String
    Public DataPrimaLavorazione As Date
    Public DataLavorazioneCorrente As Date
    Public SecondiLavorazioneTotali As Integer
    Public SIDTipoSoluzione1 As System.Guid
    Public SIDTipoSoluzione2 As System.Guid
    Public SIDTipoSoluzione3 As System.Guid
    Public NoteSoluzione As String
    Public DataValutazione As Date
    Public LoginOperatoreValutazione As String
    Public Valutazione As Byte
    Public DataResponseLimite As Date
    Public DataStartProcessingLimite As Date
    Public DataFixLimite As Date

    Public ReadOnly Property TempoSospensioneTotale As TimeSpan
        Get
            ' The total is passed as the seconds argument, so values carry into minutes and hours:
            ' 3725 seconds gives 01:02:05.
            Return New TimeSpan(0, 0, SecondiSospensioneTotali)
        End Get
    End Property
    Public ReadOnly Property TempoLavorazioneTotale As TimeSpan
        Get
            ' Built the same way from the total work seconds; a zero total gives TimeSpan.Zero.
            Return New TimeSpan(0, 0, SecondiLavorazioneTotali)
        End Get
    End Property
End Structure
