''' <summary>
''' Being a Structure, this is a value type: assignment or ByVal passing copies every field, so
''' changing a copy leaves the source untouched, and members declared with Dim inside a Structure
''' are Public.
''' </summary>
Public Structure OggettoHardware350
    Dim SIDOrganizzazione As System.Guid
    Dim DescrizioneOrganizzazione As String
    Dim SIDArea As System.Guid
    Dim SIDSito As System.Guid
    Dim SIDBuilding As System.Guid
    Dim SIDPiano As System.Guid
    Dim SIDRoom As System.Guid
    Dim SIDPostazione As System.Guid
    Dim SIDHardware As System.Guid
    Dim SIDTipoHardware As System.Guid
    Dim SIDProduttoreHardware As System.Guid
    Dim SIDModelloHardware As System.Guid
    Dim SIDCentroCosto As System.Guid
    Dim SIDCentroSubCosto As System.Guid
    Dim SIDCentroSubSubCosto As System.Guid
    Dim SIDContratto As System.Guid
    Dim SIDPriorità As System.Guid
    Dim SIDCopertura As System.Guid
    Dim SIDFornitoreAcquisto As System.Guid
    Dim SIDGruppoSupporto As System.Guid
    Dim NumeroBolla As String
    Dim DataBolla As Date
    Dim DataDecorrenzaGaranzia As Date
    ''' <summary>
    ''' Byte caps the duration at 0 to 255 months; with VB's default integer overflow checking,
    ''' assigning a larger number such as 300 throws OverflowException.
    ''' </summary>
    Dim DurataGaranziaMesi As Byte
    Dim DataScadenzaGaranzia As Date
    Dim DescrizioneHardware As String
    Dim DataUltimoAggiornamentoAutomatico As Date
    Dim AttivaAggiornamentoAutomatico As Boolean
    Dim AttivaAssistenzaHardware As Boolean
    Dim NomeNetBIOS As String
    Dim DataUltimaLogin As Date
    Dim LoginUtente As String
    Dim NomeUtente As String
    Dim DominioWorkgroup As String
    Dim NomeSistemaOperativo As String
    Dim VersioneSistemaOperativo As String
    Dim ServicePackSistemaOperativo As String
    Dim LinguaSistemaOperativo As String
    Dim RAM As Long
    Dim TipoCPU As String
    ''' <summary>
    ''' NumeroCPU, NumeroCore and NumeroVCPU are all Short, so each holds at most 32767.
    ''' </summary>
    Dim NumeroCPU As Short
    Dim VelocitàCPU As Integer
    Dim Matricola As String
    Dim VersioneBIOS As String
    Dim DataBIOS As Date
    Dim PasswordBIOS As String
    Dim LoginOperatoreModifica As String
    Dim DataModifica As Date
    Dim MatricolaRilevata As String
    Dim SerialNumber As String
    Dim SerialNumberRilevato As String
    Dim UUID As System.Guid
    Dim UUIDRilevato As System.Guid
    Dim Note As String
    Dim LoginOperatoreCreazione As String
    Dim DataCreazione As Date

    Dim PartNumber As String
    Dim DescrizioneProduttoreRilevata As String
    Dim DescrizioneModelloRilevata As String
    Dim IMEI As String
    Dim PUK As String
    Dim MSISDN As String

    ''' <summary>
    ''' Each of the three flags is a Guid paired with its own note String, held as separate fields
    ''' rather than an array.
    ''' </summary>
    Dim SIDFlag1Hardware As System.Guid
    Dim NoteFlag1Hardware As String
    Dim SIDFlag2Hardware As System.Guid
    Dim NoteFlag2Hardware As String
    Dim SIDFlag3Hardware As System.Guid
    Dim NoteFlag3Hardware As String

    ''' <summary>
    ''' Both inheritance switches start as False in a new instance, since Boolean fields of a
    ''' Structure default to False.
    ''' </summary>
    Dim EreditaProprietarioDaPostazione As Boolean
    Dim EreditaCentriCostoDaProprietario As Boolean

    Dim SIDPostazioneProprietario As System.Guid

    Dim NumeroCore As Short
    Dim NumeroVCPU As Short

    Dim SIDFornitoreSupporto As System.Guid
    Dim SIDTipoGruppoSupporto1 As System.Guid
    Dim SIDTipoGruppoSupporto2 As System.Guid
    Dim SerialNumber2 As String
    Dim IMEI2 As String
    Dim PIN As String
End Structure

''' <summary>
''' Values run explicitly from 1 to 5 with no member equal to 0, so a variable of this type left
''' uninitialized holds 0 and matches none of the named cases.
''' </summary>
Public Enum OLD_TipoQueryChiamate
    CHIAMATE_APERTE_NON_ASSEGNATE = 1
    CHIAMATE_APERTE_ASSEGNATE_A_ME = 2
    CHIAMATE_APERTE_ASSEGNATE_A_TUTTI = 3
    CHIAMATE_APERTE_E_APERTE_ASSEGNATE_A_ME = 4
    CHIAMATE_APERTE_E_APERTE_ASSEGNATE_A_TUTTI = 5
End Enum
