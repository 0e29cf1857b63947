''' <summary>
''' Holds one call record as a value type made of public fields: Guid references, operator logins,
''' contact details, notes, and the dates of opening, assignment, suspension, closure and last
''' change, plus deadline dates. Because it is a Structure, assigning it copies every field. Unset
''' fields keep their defaults: an empty Guid, Nothing for strings and the minimum Date. A single
''' read-only property turns the stored suspension minutes into a TimeSpan.
''' </summary>
Public Structure OggettoChiamata300
    Public SIDOrganizzazione As Guid
    Public AnnoRiferimento As Integer
    Public NumeroChiamata As Long
    Public SIDHardware As Guid
    Public NomeContatto As String
    Public TelefonoContatto As String
    Public EMailContatto As String
    Public SIDContratto As Guid
    Public SIDPriorità As Guid
    Public SIDCopertura As Guid
    Public DataApertura As Date
    Public LoginOperatoreApertura As String
    Public SIDGuasto As Guid
    Public NoteGuasto As String
    Public SIDGruppoSupporto As Guid
    Public DataAssegnazione As Date
    Public LoginOperatoreAssegnazione As String
    Public LoginOperatoreAssegnato As String
    Public DataSospensione As Date
    Public LoginOperatoreSospensione As String
    Public SIDSospensione As Guid
    Public NoteSospensione As String
    Public DataChiusura As Date
    Public LoginOperatoreChiusura As String
    Public SIDRiparazione As Guid
    Public NoteRiparazione As String
    Public SIDFlag1 As Guid
    Public NoteFlag1 As String
    Public SIDFlag2 As Guid
    Public NoteFlag2 As String
    Public SIDFlag3 As Guid
    Public NoteFlag3 As String
    Public LoginOperatoreModifica As String
    Public DataModifica As Date
    'NUOVI CAMPI REV. 2.6.0.0
    Public DataResponseLimite As Date
    Public DataFixLimite As Date
    'NUOVI CAMPI REV. 2.8.0.0
    Public MinutiSospensioneTotali As Integer
    Public ReadOnly Property TempoSospensioneTotale As TimeSpan
        Get
            ' The arguments are hours, minutes and seconds, so minutes above 59 carry into hours:
            ' 90 gives 01:30:00.
            Return New TimeSpan(0, MinutiSospensioneTotali, 0)
        End Get
    End Property
End Structure
