''' <summary>
''' Holds one hardware item's record as a value type made only of public fields. The fields cover
''' Guid keys for its place from organisation down to workstation, its type, maker, model, cost
''' centres, contract, priority and support groups, along with warranty dates, detected system and
''' CPU details, identifiers and creation and modification stamps. The structure has no methods or
''' checks, so whoever fills it must keep related fields consistent. Because it is a structure,
''' assigning it or passing it ByVal copies every field, and changes to the copy do not reach the
''' original.
''' </summary>
Public Structure oOggettoHardware350

    ' SID Fields
    Public SIDOrganizzazione As System.Guid
    Public DescrizioneOrganizzazione As String
    Public SIDArea As System.Guid
    Public SIDSito As System.Guid
    Public SIDBuilding As System.Guid
    Public SIDPiano As System.Guid
    Public SIDRoom As System.Guid
    Public SIDPostazione As System.Guid
    Public SIDHardware As System.Guid
    Public SIDTipoHardware As System.Guid
    Public SIDProduttoreHardware As System.Guid
    Public SIDModelloHardware As System.Guid
    Public SIDCentroCosto As System.Guid
    Public SIDCentroSubCosto As System.Guid
    Public SIDCentroSubSubCosto As System.Guid
    Public SIDContratto As System.Guid
    Public SIDPriorità As System.Guid
    Public SIDCopertura As System.Guid
    Public SIDFornitoreAcquisto As System.Guid
    Public SIDGruppoSupporto As System.Guid

    ' Custom Fields
    Public NumeroBolla As String

    ' Date Fields
    Public DataBolla As System.DateTime
    Public DataDecorrenzaGaranzia As System.DateTime

    ''' <summary>
    ''' As a Byte, this holds 0 to 255 months. Assigning 300 raises an OverflowException under
    ''' Visual Basic's default overflow checking.
    ''' </summary>
    Public DurataGaranziaMesi As Byte
    ''' <summary>
    ''' This date is stored beside the start date and the month count and is not computed from them,
    ''' so a caller that changes either one must update it too.
    ''' </summary>
    Public DataScadenzaGaranzia As System.DateTime
    Public DescrizioneHardware As String
    Public DataUltimoAggiornamentoAutomatico As System.DateTime
    Public AttivaAggiornamentoAutomatico As Boolean
    Public AttivaAssistenzaHardware As Boolean
    Public NomeNetBIOS As String
    ' Date Fields
    Public DataUltimaLogin As System.DateTime

    ' Custom Fields
    Public LoginUtente As String
    Public NomeUtente As String
    Public DominioWorkgroup As String
    Public NomeSistemaOperativo As String
    Public VersioneSistemaOperativo As String
    Public ServicePackSistemaOperativo As String
    Public LinguaSistemaOperativo As String

    ' Numeric Fields
    Public RAM As Long
    Public TipoCPU As String
    ''' <summary>
    ''' Int16 limits the CPU, core and vCPU counts to 32767, while VelocitàCPU uses Int32.
    ''' </summary>
    Public NumeroCPU As Int16
    Public VelocitàCPU As Int32

    ' Custom Fields
    Public Matricola As String
    Public VersioneBIOS As String

    ' Date Fields
    Public DataBIOS As System.DateTime

    ' Custom Fields
    Public PasswordBIOS As String
    Public LoginOperatoreModifica As String

    ' Date Fields
    Public DataModifica As System.DateTime

    ' Custom Fields
    Public MatricolaRilevata As String
    ''' <summary>
    ''' The entered value and the detected value sit in separate fields, as Matricola and UUID do,
    ''' so both can be kept and compared.
    ''' </summary>
    Public SerialNumber As String
    Public SerialNumberRilevato As String

    ' GUID Fields
    Public UUID As System.Guid
    Public UUIDRilevato As System.Guid

    ' Custom Fields
    Public Note As String

    Public LoginOperatoreCreazione As String

    ' Date Fields
    Public DataCreazione As System.DateTime

    ' Custom Fields
    Public PartNumber As String
    Public DescrizioneProduttoreRilevata As String
    Public DescrizioneModelloRilevata As String
    Public IMEI As String
    Public PUK As String
    Public MSISDN As String

    ' SID Fields
    Public SIDFlag1Hardware As System.Guid

    ' Custom Fields
    Public NoteFlag1Hardware As String

    ' SID Fields
    Public SIDFlag2Hardware As System.Guid

    ' Custom Fields
    Public NoteFlag2Hardware As String

    ' SID Fields
    Public SIDFlag3Hardware As System.Guid

    ' Custom Fields
    Public NoteFlag3Hardware As String

    ' Boolean Fields
    Public EreditaProprietarioDaPostazione As Boolean
    ''' <summary>
    ''' These flags are plain data here, and nothing in the structure applies what they name.
    ''' </summary>
    Public EreditaCentriCostoDaProprietario As Boolean

    Public SIDPostazioneProprietario As System.Guid
    Public NumeroCore As Int16
    Public NumeroVCPU As Int16

    ' SID Fields
    Public SIDFornitoreSupporto As System.Guid
    Public SIDTipoGruppoSupporto1 As System.Guid
    Public SIDTipoGruppoSupporto2 As System.Guid

    Public SerialNumber2 As String
    Public IMEI2 As String
    Public PIN As String
End Structure
