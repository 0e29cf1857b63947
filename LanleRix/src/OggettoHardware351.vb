''' <summary>
''' Classe di gestione per il salvataggio degli oggetti Hardware in inventario
''' </summary>
''' <remarks></remarks>
Public Structure OggettoHardware351

    ''' <summary>
    ''' Up to NumeroVCPU, fields match OggettoHardware302 in order, minus its three address
    ''' fields. Everything after NumeroVCPU has no counterpart there.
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
    ''' <summary>
    ''' Named SIDFornitoreAcquisto here but SIDFornitore in OggettoHardware302, so copying
    ''' between the two needs an explicit mapping.
    ''' </summary>
    Public SIDFornitoreAcquisto As Guid 'Deprecato nella versione 4.7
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
    Public NumeroCPU As Int16
    ''' <summary>
    ''' VelocitàCPU is Integer, while NumeroCPU, NumeroCore and NumeroVCPU are Int16 and capped
    ''' at 32767.
    ''' </summary>
    Public VelocitàCPU As Integer
    Public Matricola As String
    Public VersioneBIOS As String
    Public DataBIOS As Date
    Public PasswordBIOS As String

    Public LoginOperatoreModifica As String
    Public DataModifica As Date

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
    Public NoteFlag1Hardware As String
    Public SIDFlag2Hardware As Guid
    Public NoteFlag2Hardware As String
    Public SIDFlag3Hardware As Guid
    Public NoteFlag3Hardware As String

    'Inserimento 3.3.3 Gestione del Proprietario sulla Hardware
    Public EreditaProprietarioDaPostazione As Boolean
    Public EreditaCentriCostoDaProprietario As Boolean
    ''' <summary>
    ''' The owner SID and the two Eredita switches above correspond to hardware columns 70 to
    ''' 72.
    ''' </summary>
    Public SIDPostazioneProprietario As Guid

    'Inserimento 3.5.3 Gestione del Numero di Core effettivi e dei vCPU allocabili
    Public NumeroCore As Int16
    Public NumeroVCPU As Int16

    'Inserimento 3.5.4 Amministrazione Fornitori e Gruppi di Supporto in Hardware e Postazioni
    Public SIDFornitoreSupporto As Guid
    ''' <summary>
    ''' SIDFornitoreSupporto is distinct from SIDFornitoreAcquisto; the hardware column list
    ''' holds both, at 75 and 17.
    ''' </summary>
    Public SIDTipoGruppoSupporto1 As Guid
    Public SIDTipoGruppoSupporto2 As Guid

    'Inserimento 3.5.18 Possibilità di inserire in inventario il Serial Number 2, l'IMEI2, il PIN
    Public SerialNumber2 As String
    ''' <summary>
    ''' SerialNumber2, IMEI2 and PIN match hardware columns 78 to 80, apart from SerialNumber
    ''' and IMEI. DataScadenzaElemento matches column 81 and defaults to 1/1/0001.
    ''' </summary>
    Public IMEI2 As String
    Public PIN As String

    'Inserimento 3.5.74 Possibilità di inserire in inventario la Data di Scadenza di un Elemento
    Public DataScadenzaElemento As Date

End Structure
