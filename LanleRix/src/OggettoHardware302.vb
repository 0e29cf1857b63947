''' <summary>
''' Classe di gestione per il salvataggio degli oggetti Hardware in inventario
''' </summary>
''' <remarks></remarks>
Public Structure OggettoHardware302

    ''' <summary>
    ''' Compared with OggettoHardware351, this record still has IndirizzoMAC, IndirizzoIPv4 and
    ''' IndirizzoIPv6, and has SIDFornitore where 351 has SIDFornitoreAcquisto. It has no
    ''' SIDFornitoreSupporto, SerialNumber2, IMEI2, PIN or DataScadenzaElemento.
    ''' </summary>
    Public SIDOrganizzazione As Guid
    Public DescrizioneOrganizzazione As String
    Public SIDArea As Guid
    Public SIDSito As Guid
    Public SIDBuilding As Guid
    Public SIDPiano As Guid
    Public SIDRoom As Guid
    Public SIDPostazione As Guid
    Public SIDHardware As Guid
    Public SIDTipoHardware As Guid
    Public SIDProduttoreHardware As Guid
    Public SIDModelloHardware As Guid
    Public SIDCentroCosto As Guid
    Public SIDCentroSubCosto As Guid
    Public SIDCentroSubSubCosto As Guid
    Public SIDContratto As Guid
    Public SIDPriorità As Guid
    Public SIDCopertura As Guid
    Public SIDFornitore As Guid
    Public SIDGruppoSupporto As Guid

    Public NumeroBolla As String
    Public DataBolla As Date

    Public DataDecorrenzaGaranzia As Date
    ''' <summary>
    ''' Byte caps the warranty at 255 months, which is 21 years and 3 months.
    ''' </summary>
    Public DurataGaranziaMesi As Byte
    Public DataScadenzaGaranzia As Date

    Public DescrizioneHardware As String

    Public DataUltimoAggiornamentoAutomatico As Date
    Public AttivaAggiornamentoAutomatico As Boolean
    Public AttivaAssistenzaHardware As Boolean

    Public NomeNetBIOS As String
    Public DataUltimaLogin As Date
    Public LoginUtente As String
    Public NomeUtente As String
    Public DominioWorkgroup As String

    Public NomeSistemaOperativo As String
    Public VersioneSistemaOperativo As String
    Public ServicePackSistemaOperativo As String
    Public LinguaSistemaOperativo As String

    ''' <summary>
    ''' Integrazione nella versione 3.0.2
    ''' </summary>
    ''' <remarks></remarks>
    Public RAM As Long
    Public TipoCPU As String
    ''' <summary>
    ''' NumeroCPU is Int16, at most 32767; NumeroCore and NumeroVCPU share that type.
    ''' </summary>
    Public NumeroCPU As Int16
    Public VelocitàCPU As Integer
    Public IndirizzoMAC As String ''Deprecato dalla versione 4.6
    Public IndirizzoIPv4 As String ''Deprecato dalla versione 4.6
    Public Matricola As String
    Public VersioneBIOS As String
    Public DataBIOS As Date
    Public PasswordBIOS As String

    Public LoginOperatoreModifica As String
    Public DataModifica As Date

    ''Inserimento versione 3.1.5. PER COMPATIBILITA' E' STATO RINOMINATO... ERA Indirizzo IPv6
    Public IndirizzoIPv6 As String ''DEPRECATO DALLA VERSIONE 4.6
    ''' <summary>
    ''' Detected and entered values are separate fields (Matricola/MatricolaRilevata,
    ''' SerialNumber/SerialNumberRilevato, UUID/UUIDRilevato). Setting one never sets the other.
    ''' </summary>
    Public MatricolaRilevata As String 'Inserimento versione 3.1.9 per override con tecnico da remoto
    Public SerialNumber As String 'Inserimento versione 3.2.3 per l'inventario degli Smartphones
    Public SerialNumberRilevato As String 'Inserimento versione 3.1.9 per override con tecnico da remoto

    Public UUID As Guid 'Inserimento versione 3.3.1 per identificazione univoca dell'hardware basata sugli standard Microsoft
    Public UUIDRilevato As Guid 'Inserimento versione 3.1.9 per override con tecnico da remoto

    Public Note As String 'Inserimento 3.2.2 Campo Note nelle Hardware

    'Inserimento Informazioni sull'autore e la data di creazione dell'elemento
    Public LoginOperatoreCreazione As String
    Public DataCreazione As Date

    'Inserimento 3.5.4 Campi aggiuntivi per Sottocategoria Mobile
    Public PartNumber As String
    Public DescrizioneProduttoreRilevata As String
    Public DescrizioneModelloRilevata As String
    Public IMEI As String
    Public PUK As String
    Public MSISDN As String

    'Inserimento 3.2.4 Campi Custom Flag1-2-3 nella Hardware
    Public SIDFlag1Hardware As Guid
    ''' <summary>
    ''' Each flag pairs a SID with a note; the three pairs correspond to hardware columns 64 to
    ''' 69.
    ''' </summary>
    Public NoteFlag1Hardware As String
    Public SIDFlag2Hardware As Guid
    Public NoteFlag2Hardware As String
    Public SIDFlag3Hardware As Guid
    Public NoteFlag3Hardware As String

    'Inserimento 3.3.3 Gestione del Proprietario sulla Hardware
    Public EreditaProprietarioDaPostazione As Boolean
    Public EreditaCentriCostoDaProprietario As Boolean
    ''' <summary>
    ''' The owner SID and the two Eredita switches correspond to hardware columns 70 to 72.
    ''' </summary>
    Public SIDPostazioneProprietario As Guid

    'Inserimento 3.5.3 Gestione del Numero di Core effettivi e dei vCPU allocabili
    Public NumeroCore As Int16
    Public NumeroVCPU As Int16

End Structure
