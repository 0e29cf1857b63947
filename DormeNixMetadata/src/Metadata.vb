Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures

<Serializable()> Partial Public Class Metadata
    ' PROPRIETA', DICHIARAZIONI, STRUTTURE E ALTRI ELEMENTI DEL COSTRUTTORE
    ' -------------------------------------------------------------------------------------------------- '
    Private SwIsClassInitialized_internal As Boolean = False ' Indica se la classe sia stata inizializzata
    ' -- FLAG PER DEBUG
    Const DEBUG_VERBOSE_INTERNAL As Boolean = False
    ' -- COSTANTI PER LA GESTIONE DEI LOG
    Const DEFAULT_LOG = "Application"
    ''' <summary>
    ''' Paired with DEFAULT_LOG. In the Windows event log a source name is registered to a
    ''' single log, so changing the log for an existing source needs that source registered
    ''' again.
    ''' </summary>
    Const DEFAULT_LOG_SOURCE = "LanleRix Metadata Engine"
    ' -- PROPRIETA' DELLA CLASSE
    ''' <summary>
    ''' Read and write access are tracked by separate flags. Both start False, so an instance
    ''' counts as neither readable nor writable until something sets them.
    ''' </summary>
    Private IsMetadataWritable_internal As Boolean = False ' Indica se lo storage sottostante e' in scrittura
    Private IsMetadataReadable_internal As Boolean = False ' Indica se lo storage sottostante e' in lettura
    ' -- NULL GUID
    ' -- DATA DUMMY
    ' DICHIARAZIONI DEL COSTRUTTORE
    ' -- PERCORSI E CHIAVI DEL REGISTRO DI SISTEMA
    Private Const REGISTRY_PATH_LM_OPEN_CONNECTORS_ROOT As String = "GarbeVo\Connettori\DormeNix"
    ''' <summary>
    ''' On 64-bit Windows the registry view of a 32-bit process redirects "software" to
    ''' "software\wow6432node". That is why both paths are kept.
    ''' </summary>
    Private Const REGISTRY_PATH_LM_SOFTWARE As String = "software"
    Private Const REGISTRY_PATH_LM_SOFTWARE_WOW6432NODE As String = "software\wow6432node"
    ''' <summary>
    ''' Standard Windows location where installed programs, including MSI packages, list their
    ''' uninstall entries.
    ''' </summary>
    Private Const REGISTRY_PATH_LM_SOFTWARE_MICROSOFT_WINDOWS_CURRENTVERSION_UNINSTALL As String = "Microsoft\Windows\CurrentVersion\Uninstall"
    Private Const REGISTRY_SUBKEY_ROOT As String = ""
    ''' <summary>
    ''' Subkey names as they appear in the registry. A change here points the code at a
    ''' different key, and settings already stored under the old name are left behind.
    ''' </summary>
    Private Const REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE As String = "FullUpdateSchedule"
    Private Const REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE As String = "IncrementalUpdateSchedule"
    Private Const REGISTRY_SUBKEY_TASKS As String = "Tasks"
    ' -- PROPRIETA' STATICHE DEL CONNETTORE
    Private UpgradeCode_internal As Guid ' Indica lo UpgradeCode (GUID) di installazione del connettore e identifica univocamente il prodotto
    Private ConnectorName_internal As String = "" ' Indica il nome del connettore, cosi'come viene restituito dalla proprieta' Name dell'assembly corrispondente
    ''' <summary>
    ''' Starts at 0, below MINIMUM_VALUE_TCP_PORT (1024). A TCP port must also not exceed 65535.
    ''' </summary>
    Private PreferredTCPPort_internal As Integer = 0 ' Indica la porta TCP suggerita in fase di installazione del connettore (viene letta dall'assembly corrispondente)
    Private HasSpecificCustomization_internal As Boolean = False ' Indica se il connettore e' una release speciale e personalizzata del prodotto originale e specifica per un determinato cliente
    Private HomeDirectory_internal As String = "" ' Indica la directory di installazione del connettore (home directory)
    Private StringUpgradeCode_internal As String = "" ' Indica i GUID associati al pacchetto MSI (UpgradeCode, ProductCode)
    Private StringProductVersion_internal As String = "" ' Indica la versione del prodotto installato
    Private Beta_internal As Boolean ' Indica se il connettore e' beta
    Private ServiceName_internal As String = "" ' Indica il nome del servizio associato al connettore
    ''' <summary>
    ''' Without an initializer this starts at the enum member whose value is 0.
    ''' </summary>
    Private ConnectorType_internal As ConnectorType ' Indica il tipo del connettore
    ''' <summary>
    ''' A registry binary value (REG_BINARY) corresponds to a Byte array in Microsoft.Win32. The
    ''' field is Nothing until assigned.
    ''' </summary>
    Private ConnectorImage_internal As Byte() ' Indica l'immagine associata al connettore (tipicamente recuperata dal registro dell'applicazione che lo ha prodotto)
    ''' <summary>
    ''' Unlike the string fields above, these three have no initializer and stay Nothing until
    ''' assigned. A VB comparison with "" treats Nothing as equal, but calling a member such as
    ''' Length on them before assignment throws NullReferenceException.
    ''' </summary>
    Private Manufacturer_internal As String ' Indica il produttore del connettore
    Private ManufacturerSite_internal As String ' Indica il sito Web del produttore del connettore
    Private ManufacturerSiteShowAs_internal As String ' Indica il nome mostrato per identificare il sito Web del produttore del connettore
    ''' <summary>
    ''' Built from three parts, so its Revision is -1. A Version made from a two-part string
    ''' such as "3.5" has Build -1 and compares lower than this one, even though both read as
    ''' 3.5. Compare versions that were built with the same number of parts.
    ''' </summary>
    Private MinimumDBVersion_internal As New Version(3, 5, 0) ' Indica la versione minima del database con cui il connettore e' compatibile
    Private MinimumDBConfigurationIsMandatory_internal As Boolean = False ' Indica se la configurazione richiesta debba essere stata necessariamente caricata per procedere con la sincronizzazione
    Private GlobalizationIsGlobalized_internal As Boolean = False ' Indica se il connettore sia globalizzato
    ''' <summary>
    ''' Both arrays are Nothing until assigned. A For Each over them, or reading Length, throws
    ''' before then.
    ''' </summary>
    Private GlobalizationAvailableCultures_internal As String() ' Indica l'elenco delle lingue disponibili per il connettore
    Private GlobalizationAvailableLanguages_internal As String() ' Indica l'elenco degli ID regionali disponibili per il connettore
    ''' <summary>
    ''' Used as the culture when no other one is set. It must be a name that CultureInfo
    ''' accepts.
    ''' </summary>
    Private GlobalizationDefaultCulture_internal As String = "en-US" ' Indica l'ID dell'impostazione internazionale predefinita
    ''' <summary>
    ''' All capability flags start False, so a new instance claims no capability until they are
    ''' set.
    ''' </summary>
    Private CanUpdateCompletely_internal As Boolean = False ' Indica se il connettore possa effettuare aggiornamenti e sincronizzazioni complete
    Private CanUpdateIncrementally_internal As Boolean = False ' Indica se il connettore possa effettuare aggiornamenti e sincronizzazioni incrementali
    Private CanUpdateHardwareObjects_internal As Boolean = False ' Indica se il connettore possa gestire oggetti di tipo hardware
    Private CanUpdateWorkstationObjects_internal As Boolean = False ' Indica se il connettore possa gestire oggetti di tipo postazione
    ''' <summary>
    ''' An enum field without an initializer starts at the member whose value is 0.
    ''' </summary>
    Private HardwareObjectSelectedUniquenessType_internal As HardwareObjectUniquenessType ' Indica come verranno identificati univocamente gli oggetti hardware in fase di importazione
    Private WorkstationObjectSelectedUniquenessType_internal As WorkstationObjectUniquenessType ' Indica come verranno identificati univocamente gli oggetti postazione in fase di importazione
    ''' <summary>
    ''' A string array matches the registry multi-string type (REG_MULTI_SZ) in Microsoft.Win32.
    ''' </summary>
    Private HardwareObjectAvailableUniquenessTypesString_internal As String()
    Private WorkstationObjectAvailableUniquenessTypesString_internal As String()
    Private CanManageRequireClientsPreApprovation_internal As Boolean = False ' Indica se il connettore possa gestire il flag "Richiedi pre-autorizzazione" sugli oggetti connessi al database
    Private PreferredValueForRequiresClientsPreApprovation_internal As Boolean = False ' Indica il valore suggerito per il flag "Richiedi pre-autorizzazione" per gli oggetti connessi al database in fase di inserimento
    Private HasFolders_internal As Boolean ' Indica se il connettore e' in grado di gestire le cartelle del database
    ''' <summary>
    ''' Counts start at 0 until assigned, whatever the matching Has flag says.
    ''' </summary>
    Private NumberOfFolders_internal As Integer ' Indica il numero massimo di cartelle gestibili dal connettore
    Private HasSites_internal As Boolean ' Indica se il connettore e' in grado di gestire siti diversi
    Private SiteHasFolders_internal As Boolean ' Indica se il connettore e' in grado di gestire le cartelle del database all'interno del sito
    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private NumberOfFoldersInSite_internal As Integer ' Indica il numero massimo di cartelle gestibili dentro i siti dal connettore
    Private SiteHasIPv4Networks_internal As Boolean ' Indica se il connettore e' in grado di gestire le reti IPv4 all'interno del sito
    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private NumberOfIPv4NetworksInSite_internal As Integer ' Indica il numero massimo di reti IPv4 gestibili dentro i siti dal connettore
    Private SiteHasIPv6Networks_internal As Boolean ' Indica se il connettore e' in grado di gestire le reti IPv6 all'interno del sito
    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private NumberOfIPv6NetworksInSite_internal As Integer ' Indica il numero massimo di reti IPv6 gestibili dentro i siti dal connettore
    ''' <summary>
    ''' The count starts at 0 and the array starts as Nothing. A loop bounded by the count must
    ''' not assume the array holds that many elements.
    ''' </summary>
    Private NumberOfConnectorTasks_internal As Integer = 0 ' Indica il numero di attivita' che il connettore e' in grado di eseguire
    Private ConnectorTasks_internal As OpenConnectorTask()
    ''' <summary>
    ''' These constants are the names of the values in the registry. Renaming one changes which
    ''' value is read and written, so settings already saved under the old name would no longer
    ''' be found.
    ''' </summary>
    Const REGISTRY_VALUE_ConnectorName As String = "ConnectorName" ' Indica il nome del connettore: viene usato per identificare in modo indipendente dalle impostazioni internazionali quale connettore sia stato scelto nel registro di Windows
    Const REGISTRY_VALUE_PreferredTCPPort As String = "PreferredTCPPort" ' Indica la porta TCP con cui sarà possibile accedere dall'esterno al connettore (predefinita)
    Const REGISTRY_VALUE_HasSpecificCustomization As String = "HasSpecificCustomization" ' Indica se il connettore sia stato personalizzato per un cliente specifico
    Const REGISTRY_VALUE_HomeDirectory As String = "HomeDirectory" ' Indica la directory di installazione del connettore
    Const REGISTRY_VALUE_UpgradeCode As String = "UpgradeCode" ' Indica lo UpgradeCode del pacchetto di installazione del connettore
    Const REGISTRY_VALUE_ProductCode As String = "ProductCode" ' Indica il ProductCode del pacchetto di installazione del connettore
    Const REGISTRY_VALUE_ProductVersion As String = "ProductVersion" ' Indica la versione del prodotto installato
    Const REGISTRY_VALUE_Beta As String = "Beta" ' Indica se il connettore e' beta
    Const REGISTRY_VALUE_ServiceName As String = "ServiceName" ' Indica il nome del servizio associato al connettore
    Const REGISTRY_VALUE_ConnectorType As String = "ConnectorType" ' Indica il tipo del connettore
    Const REGISTRY_VALUE_ConnectorImage As String = "ConnectorImage" ' Indica l'immagine associata al connettore
    Const REGISTRY_VALUE_Manufacturer As String = "Manufacturer" ' Indica il produttore del connettore
    Const REGISTRY_VALUE_ManufacturerSite As String = "ManufacturerSite" ' Indica il sito Web del produttore del connettore
    Const REGISTRY_VALUE_ManufacturerSiteShowAs As String = "ManufacturerSiteShowAs" ' Indica il nome mostrato per identificare il sito Web del produttore
    Const REGISTRY_VALUE_MinimumDBVersion As String = "MinimumDBVersion" ' Indica la versione minima del database con cui il connettore e' compatibile
    Const REGISTRY_VALUE_MinimumDBConfiguration As String = "MinimumDBConfiguration" ' Indica la configurazione minima richiesta al database perche' sia possibile sincronizzarlo con il connettore
    Const REGISTRY_VALUE_MinimumDBConfigurationIsMandatory As String = "MinimumDBConfigurationIsMandatory" ' Indica se la configurazione minima richiesta sia obbligatoria
    Const REGISTRY_VALUE_GlobalizationIsGlobalized As String = "GlobalizationIsGlobalized" ' Indica se il connettore e' globalizzato
    Const REGISTRY_VALUE_GlobalizationAvailableCultures As String = "GlobalizationAvailableCultures" ' Indica l'elenco delle culture disponibili nel connettore
    Const REGISTRY_VALUE_GlobalizationAvailableLanguages As String = "GlobalizationAvailableLanguages" ' Indica l'elenco delle lingue disponibili nel connettore
    Const REGISTRY_VALUE_GlobalizationDefaultCulture As String = "GlobalizationDefaultCulture" ' Indica l'impostazione internazionale predefinita
    Const REGISTRY_VALUE_CanUpdateCompletely As String = "CanUpdateCompletely" ' Indica se il connettore e' in grado di gestire gli aggiornamenti completi
    Const REGISTRY_VALUE_CanUpdateIncrementally As String = "CanUpdateIncrementally" ' Indica se il connettore e' in grado di gestire gli aggiornamenti incrementali
    Const REGISTRY_VALUE_CanUpdateHardwareObjects As String = "CanUpdateHardwareObjects" ' Indica se il connettore e' in grado di gestire gli oggetti hardware
    Const REGISTRY_VALUE_CanUpdateWorkstationObjects As String = "CanUpdateWorkstationObjects" ' Indica se il connettore e' in grado di gestire gli oggetti postazione
    Const REGISTRY_VALUE_HardwareObjectSelectedUniquenessType As String = "HardwareObjectSelectedUniquenessType" ' Indica il tipo di identificazione univoca degli oggetti hardware
    Const REGISTRY_VALUE_WorkstationObjectSelectedUniquenessType As String = "WorkstationObjectSelectedUniquenessType" ' Indica il tipo di identificazione univoca degli oggetti postazione
    Const REGISTRY_VALUE_HardwareObjectAvailableUniquenessTypes As String = "HardwareObjectAvailableUniquenessTypes" ' Indica i tipi di identificazione univoca disponibili per gli oggetti hardware
    Const REGISTRY_VALUE_WorkstationObjectAvailableUniquenessTypes As String = "WorkstationObjectAvailableUniquenessTypes" ' Indica i tipi di identificazione univoca disponibili per gli oggetti postazione
    Const REGISTRY_VALUE_CanManageRequireClientsPreApprovation As String = "CanManageRequireClientsPreApprovation" ' Indica se il connettore e' in grado di gestire la proprieta' Richiedi pre-autorizzazione per gli oggetti connessi al database
    Const REGISTRY_VALUE_PreferredValueForRequiresClientsPreApprovation As String = "PreferredValueForRequiresClientsPreApprovation" ' Indica il valore suggerito per la proprieta' Richiedi pre-autorizzazione per gli oggetti connessi al database
    Const REGISTRY_VALUE_HasFolders As String = "HasFolders" ' Indica se il connettore e' in grado di gestire le cartelle del database
    Const REGISTRY_VALUE_NumberOfFolders As String = "NumberOfFolders" ' Indica il numero di cartelle gestite
    Const REGISTRY_VALUE_HasSites As String = "HasSites" ' Indica se il connettore e' in grado di gestire i siti
    Const REGISTRY_VALUE_SiteHasFolders As String = "SiteHasFolders" ' Indica se il connettore e' in grado di gestire le cartelle nel sito
    Const REGISTRY_VALUE_NumberOfFoldersInSite As String = "NumberOfFoldersInSite" ' Indica il numero di cartelle nel sito
    Const REGISTRY_VALUE_SiteHasIPv4Networks As String = "SiteHasIPv4Networks" ' Indica se il connettore e' in grado di gestire le reti IPv4 nel sito
    Const REGISTRY_VALUE_NumberOfIPv4NetworksInSite As String = "NumberOfIPv4NetworksInSite" ' Indica il numero di reti IPv4 nel sito
    Const REGISTRY_VALUE_SiteHasIPv6Networks As String = "SiteHasIPv6Networks" ' Indica se il connettore e' in grado di gestire le reti IPv6 nel sito
    Const REGISTRY_VALUE_NumberOfIPv6NetworksInSite As String = "NumberOfIPv6NetworksInSite" ' Indica il numero di reti IPv6 nel sito
    ''' <summary>
    ''' A plain Integer rather than an enum type, so the type itself accepts any Integer without
    ''' checking its range.
    ''' </summary>
    Private IntegerUserAccountType_internal As Integer ' Indica se le credenziali con cui il connettore si collega al backend siano state impostate per l'autenticazione dell'utente o a livello di tabella
    Private UserAccount_internal As String ' Indica il nome utente delle credenziali di autenticazione predefinite che il connettore utilizza per sincronizzare il database
    Private UserDomain_internal As String ' Indica il nome del dominio di autenticazione delle credenziali di autenticazione predefinite che il connettore utilizza per sincronizzare il database
    ''' <summary>
    ''' Kept as raw bytes and Nothing until assigned. Code must check for Nothing before reading
    ''' Length.
    ''' </summary>
    Private UserToken_internal As Byte() ' Indica il token delle credenziali di accesso predefinite
    Const REGISTRY_VALUE_UserAccountType As String = "UserAccountType" ' Indica il tipo di credenziali con cui il connettore si collega al backend
    Const REGISTRY_VALUE_UserAccount As String = "UserAccount" ' Indica il nome utente delle credenziali di autenticazione predefinite
    Const REGISTRY_VALUE_UserDomain As String = "UserDomain" ' Indica il dominio delle credenziali di autenticazione predefinite
    Const REGISTRY_VALUE_UserToken As String = "UserToken" ' Indica il token delle credenziali di accesso predefinite
    ' -- PROPRIETA' DINAMICHE DEL CONNETTORE
    ' Le proprieta' dinamiche sono salvate nel Registro di Windows e possono essere lette in qualsiasi momento.
    Private LanleRixServerName_internal As String = "" ' Indica nome dell'istanza di Microsoft SQL Server scelto dall'utente
    Private LanleRixDataBaseName_internal As String = "" ' Indica nome del database di GarbeVo scelto dall'utente
    ''' <summary>
    ''' There is no initializer, so the value starts at 0. That is below
    ''' MINIMUM_VALUE_CONNECTION_TIME_OUT (30) until a value is assigned.
    ''' </summary>
    Private ConnectionTimeOut_internal As Integer ' Indica il tempo di disconnessione base per una connessione al database
    ''' <summary>
    ''' Starts at 0, below MINIMUM_VALUE_TCP_PORT (1024), until a port is assigned.
    ''' </summary>
    Private LastTCPPort_internal As Integer ' Indica l'ultima porta TCP usata dal connettore per venire contattato
    ''' <summary>
    ''' Starts at 0, below MINIMUM_VALUE_ASYNCHRONOUS_QUERY_TIME_OUT (1), until a value is
    ''' assigned.
    ''' </summary>
    Private AsynchronousQueryTimeOut_internal As Integer ' Indica il tempo si scadenza per una query asincrona: si utilizza per le query di comando quando, di fatto, non ci si aspetta di ricevere alcun insieme di dati di risposta dal database
    ''' <summary>
    ''' Starts at 0, below MINIMUM_VALUE_SLEEP_THREAD_TIME_OUT (10 seconds), until a value is
    ''' assigned.
    ''' </summary>
    Private SleepThreadTimeOut_internal As Integer ' Indica il tempo in secondi che il processo secondario deve attendere prima di iniziare il proprio lavoro
    ''' <summary>
    ''' Boolean fields without an initializer start False.
    ''' </summary>
    Private RunningSettingForManageHardwareObjects_internal As Boolean ' Indica in quale modalita' il processo secondario deve gestire gli oggetti di tipo hardware
    Private RunningSettingForManageWorkstations_internal As Boolean ' Indica in quale modalita' il processo secondario deve gestire gli oggetti di tipo postazione
    Private RunningSettingForRequireClientsPreApprovation_internal As Boolean ' Indica se il processo secondario deve richiedere o meno la preautorizzazione per le modifiche applicate al database dai client
    ''' <summary>
    ''' Ports 0 to 1023 form the well-known range, so 1024 is the first port outside it.
    ''' </summary>
    Const MINIMUM_VALUE_TCP_PORT As Integer = 1024 ' Indica la porta TCP minima da utilizzare per il connettore
    Const MINIMUM_VALUE_CONNECTION_TIME_OUT As Integer = 30 ' Indica il tempo minimo di disconenssione da utilizzare
    Const MINIMUM_VALUE_ASYNCHRONOUS_QUERY_TIME_OUT As Integer = 1 ' Indica il tempo minimo che attende il processo secondario quando avvia le query asincrone
    Const MINIMUM_VALUE_SLEEP_THREAD_TIME_OUT As Integer = 10 ' Indica il tempo minimo di gestione della pausa tra un aggiornamento e il successivo
    ''' <summary>
    ''' Unlike the Const value names above, from here on the value names are instance fields,
    ''' not constants. Each instance carries its own copy, and because the class is Serializable
    ''' they are written out with the object's other fields.
    ''' </summary>
    Private REGISTRY_VALUE_LanleRixServerName As String = "LanleRixServerName" ' Indica il nome del server LanleRix in cui e' contenuto il database operativo
    Private REGISTRY_VALUE_LanleRixDataBaseName As String = "LanleRixDataBaseName" ' Indica il nome del database LanleRix operativo
    Private REGISTRY_VALUE_ConnectionTimeOut As String = "ConnectionTimeOut" ' Indica il tempo di disconnessione predefinito
    Private REGISTRY_VALUE_LastTCPPort As String = "LastTCPPort" ' Indica l'ultima porta TCP assegnata ad un connettore
    Private REGISTRY_VALUE_AsyncQueryTimeOut As String = "AsyncQueryTimeOut" ' Indica il tempo in secondi atteso su operazioni asincrone
    Private REGISTRY_VALUE_SleepThreadTimeOut As String = "SleepThreadTimeOut" ' Indica il tempo minimo che deve intercorrere tra due operazioni di thread
    Private REGISTRY_VALUE_RunningSettingForManageHardwareObjects As String = "RunningSettingForManageHardwareObjects" ' Indica che lo stato del processo secondario di aggiornamento, per quanto riguarda gli oggetti di tipo hardware
    Private REGISTRY_VALUE_RunningSettingForManageWorkstations As String = "RunningSettingForManageWorkstations" ' Indica che lo stato del processo secondario di aggiornamento, per quanto riguarda gli oggetti di tipo workstation
    Private REGISTRY_VALUE_RunningSettingForRequireClientsPreApprovation As String = "RunningSettingForRequireClientsPreApprovation" ' Indica che lo stato del processo secondario di aggiornamento, per quanto riguarda la necessita' di preautorizzazione delle modifiche apportate dai client
    Private LoggingType_internal As LanleRix.StoredProcedures.LoggingType ' Indica il tipo di messaggi inviati al registro: Errore, errore e avviso, errore, avviso e informazione
    ''' <summary>
    ''' Starts at 0, below MINIMUM_VALUE_LOG_DELETION_DAYS (1), until a value is assigned.
    ''' </summary>
    Private LogDeletionDays_internal As Integer ' Indica per quanti giorni i log verranno conservati prima di essere definitivamente eliminati
    ''' <summary>
    ''' Starts at 0, below MINIMUM_VALUE_APPROVAL_LIST_DELETION_MINUTES (1), until a value is
    ''' assigned.
    ''' </summary>
    Private ApprovalListDeletionMinutes_internal As Integer ' Indica per quanti minuti una determinata modifica, in attesa di preautorizzazione, deve restare sospesa prima di essere eliminata in modo definitivo dall'amministratore di DormeNix
    ''' <summary>
    ''' Declared as Short. It widens to Integer without loss when compared with
    ''' LogDeletionDays_internal.
    ''' </summary>
    Const MINIMUM_VALUE_LOG_DELETION_DAYS As Short = 1 ' Indica il numero minimo di giorni che il sistema conserva i log prima di cancellarli
    Const MINIMUM_VALUE_APPROVAL_LIST_DELETION_MINUTES As Integer = 1 ' Indica dopo quanti minuti una modifica in attesa di approvazione viene cancellata
    Private REGISTRY_VALUE_LoggingType As String = "LoggingType" ' Indica il tipo di messaggi inviati al registro: Errore, errore e avviso, errore, avviso e informazione
    Private REGISTRY_VALUE_LogDeletionDays As String = "LogDeletionDays" ' Indica per quanti giorni i log verranno conservati prima di essere definitivamente eliminati
    ''' <summary>
    ''' No initializer, so the value starts as Nothing, unlike the server and database names,
    ''' which start as "".
    ''' </summary>
    Private StringFilterOrganization_internal As String ' Indica da quale organizzazione verranno elaborati i dati
    Private CanAddNewObjectsToTheFilterOrganization_internal As Boolean ' Indica se DormeNix possa inserire nuovi oggetti dentro l'Organizzazione filtro primaria
    ''' <summary>
    ''' Starts at 0, not at DEFAULT_NUMBER_OF_CREATABLE_NEW_OBJECTS. The default of 10 only
    ''' takes effect where code assigns it.
    ''' </summary>
    Private NewObjectsCreationLimit_internal As Integer ' Indica il numero massimo di nuovi oggetti che possono essere inseriti nell'organizzazione filtro primaria
    ''' <summary>
    ''' Default limit, in objects, for creation in the primary filter organization. It is not
    ''' applied to NewObjectsCreationLimit_internal by its declaration.
    ''' </summary>
    Const DEFAULT_NUMBER_OF_CREATABLE_NEW_OBJECTS As Integer = 10 ' Indica il numero predefinito di oggetti che possono essere creati
    ''' <summary>
    ''' Also starts as Nothing until assigned.
    ''' </summary>
    Private FilterDomainWorkgroup_internal As String ' Indica il dominio da cui verranno filtrati nuovi oggetti
    Private REGISTRY_VALUE_FilterOrganization As String = "FilterOrganization" ' Indica da quale organizzazione verranno elaborati i dati
    ''' <summary>
    ''' The field name says OrganizationFilter but the stored value name says
    ''' FilterOrganization. The string decides which registry value is read and written, so it
    ''' must keep this exact wording.
    ''' </summary>
    Private REGISTRY_VALUE_CanAddNewObjectsToTheOrganizationFilter As String = "CanAddNewObjectsToTheFilterOrganization" ' Indica se DormeNix possa inserire nuovi oggetti dentro l'Organizzazione filtro primaria
    Private REGISTRY_VALUE_NewObjectsCreationLimit As String = "NewObjectsCreationLimit" ' Indica il numero massimo di nuovi oggetti che possono essere inseriti nell'organizzazione filtro primaria
    Private REGISTRY_VALUE_FilterDomainWorkgroup As String = "FilterDomainWorkgroup" ' Indica il dominio da cui verranno filtrati nuovi oggetti
    ''' <summary>
    ''' The five parts all start at 0, which is not a valid date: a Date needs a year from 1 to
    ''' 9999, a month from 1 to 12 and a day of at least 1. New Date(0, 0, 0, 0, 0) throws
    ''' ArgumentOutOfRangeException, so the all-zero starting state has to be tested before a
    ''' date is built from these fields.
    ''' </summary>
    Private LastProcessExecutionYear_internal As Integer = 0 ' Indica l'ultima esecuzione del processo secondario di aggiornamento: anno
    Private LastProcessExecutionMonth_internal As Integer = 0 ' Indica l'ultima esecuzione del processo secondario di aggiornamento: mese
    Private LastProcessExecutionDay_internal As Integer = 0 ' Indica l'ultima esecuzione del processo secondario di aggiornamento: giorno
    Private LastProcessExecutionHour_internal As Integer = 0 ' Indica l'ultima esecuzione del processo secondario di aggiornamento: ora
    Private LastProcessExecutionMinute_internal As Integer = 0 ' Indica l'ultima esecuzione del processo secondario di aggiornamento: minuti
    Private REGISTRY_VALUE_LastProcessExecutionYear As String = "LastProcessExecutionYear" ' Indica l'ultima esecuzione del processo secondario di aggiornamento: anno
    Private REGISTRY_VALUE_LastProcessExecutionMonth As String = "LastProcessExecutionMonth" ' Indica l'ultima esecuzione del processo secondario di aggiornamento: mese
    Private REGISTRY_VALUE_LastProcessExecutionDay As String = "LastProcessExecutionDay" ' Indica l'ultima esecuzione del processo secondario di aggiornamento: giorno
    Private REGISTRY_VALUE_LastProcessExecutionHour As String = "LastProcessExecutionHour" ' Indica l'ultima esecuzione del processo secondario di aggiornamento: ora
    Private REGISTRY_VALUE_LastProcessExecutionMinute As String = "LastProcessExecutionMinute" ' Indica l'ultima esecuzione del processo secondario di aggiornamento: minuti
    ''' <summary>
    ''' Starts False, so full updates are off on a new instance whatever the schedule fields
    ''' hold.
    ''' </summary>
    Private IsFullUpdateEnabled_internal As Boolean = False ' Indica se il sincronizzatore effettua un aggiornamento completo del database secondo uno schema ripetuto (o pianificato)
    ''' <summary>
    ''' As a time of day, the hour is valid only from 0 to 23 and the minute only from 0 to 59.
    ''' The Date constructor throws outside these ranges. The defaults give midnight.
    ''' </summary>
    Private FullUpdateStartTimeHour_internal As Integer = 0 ' Indica l'ora di avvio pianificata dell'aggiornamento completo
    Private FullUpdateStartTimeMinute_internal As Integer = 0 ' Indica i minuti di avvio pianificati dell'aggiornamento completo
    Private FullUpdateRepeatEvery_internal As Integer = 0 ' Indica ogni quante ore va eseguito il processo di aggiornamento completo
    ''' <summary>
    ''' The seven flags run Monday to Sunday, while System.DayOfWeek numbers Sunday as 0 and
    ''' Saturday as 6. Mapping these by position, with Monday as 0, would shift every day by
    ''' one, so Sunday has to be matched explicitly.
    ''' </summary>
    Private FullUpdateSwMon_internal As Boolean = False ' Indica se il processo di aggiornamento completo deve essere eseguito ogni lunedi'
    Private FullUpdateSwTue_internal As Boolean = False ' Indica se il processo di aggiornamento completo deve essere eseguito ogni martedi'
    Private FullUpdateSwWed_internal As Boolean = False ' Indica se il processo di aggiornamento completo deve essere eseguito ogni mercoledi'
    Private FullUpdateSwThu_internal As Boolean = False ' Indica se il processo di aggiornamento completo deve essere eseguito ogni giovedi'
    Private FullUpdateSwFri_internal As Boolean = False ' Indica se il processo di aggiornamento completo deve essere eseguito ogni venerdi'
    Private FullUpdateSwSat_internal As Boolean = False ' Indica se il processo di aggiornamento completo deve essere eseguito ogni sabato
    Private FullUpdateSwSun_internal As Boolean = False ' Indica se il processo di aggiornamento completo deve essere eseguito ogni domenica
    Private REGISTRY_VALUE_IsFullUpdateEnabled As String = "IsFullUpdateEnabled" ' Indica se il sincronizzatore effettua un aggiornamento completo del database secondo uno schema ripetuto (o pianificato)
    Private REGISTRY_VALUE_FullUpdateStartTimeHour As String = "FullUpdateStartTimeHour" ' Indica l'ora di avvio pianificata dell'aggiornamento completo
    Private REGISTRY_VALUE_FullUpdateStartTimeMinute As String = "FullUpdateStartTimeMinute" ' Indica i minuti di avvio pianificati dell'aggiornamento completo
    Private REGISTRY_VALUE_FullUpdateRepeatEvery As String = "FullUpdateRepeatEvery" ' Indica ogni quante ore va eseguito il processo di aggiornamento completo
    Private REGISTRY_VALUE_FullUpdateSwMon As String = "FullUpdateSwMon" ' Indica se il processo di aggiornamento completo deve essere eseguito ogni lunedi'
    Private REGISTRY_VALUE_FullUpdateSwTue As String = "FullUpdateSwTue" ' Indica se il processo di aggiornamento completo deve essere eseguito ogni martedi'
    Private REGISTRY_VALUE_FullUpdateSwWed As String = "FullUpdateSwWed" ' Indica se il processo di aggiornamento completo deve essere eseguito ogni mercoledi'
    Private REGISTRY_VALUE_FullUpdateSwThu As String = "FullUpdateSwThu" ' Indica se il processo di aggiornamento completo deve essere eseguito ogni giovedi'
    Private REGISTRY_VALUE_FullUpdateSwFri As String = "FullUpdateSwFri" ' Indica se il processo di aggiornamento completo deve essere eseguito ogni venerdi'
    Private REGISTRY_VALUE_FullUpdateSwSat As String = "FullUpdateSwSat" ' Indica se il processo di aggiornamento completo deve essere eseguito ogni sabato
    Private REGISTRY_VALUE_FullUpdateSwSun As String = "FullUpdateSwSun" ' Indica se il processo di aggiornamento completo deve essere eseguito ogni domenica
    ''' <summary>
    ''' Starts False, so incremental updates are off on a new instance whatever the schedule
    ''' fields hold.
    ''' </summary>
    Private IsIncrementalUpdateEnabled_internal As Boolean = False ' Indica se il sincronizzatore effettua un aggiornamento incrementale del database secondo uno schema ripetuto (o pianificato)
    ''' <summary>
    ''' Same ranges as the full update start time: hour 0 to 23, minute 0 to 59. The defaults
    ''' give midnight.
    ''' </summary>
    Private IncrementalUpdateStartTimeHour_internal As Integer = 0 ' Indica l'ora di avvio pianificata dell'aggiornamento incrementale
    Private IncrementalUpdateStartTimeMinute_internal As Integer = 0 ' Indica i minuti di avvio pianificati dell'aggiornamento incrementale
    Private IncrementalUpdateRepeatEvery_internal As Integer = 0 ' Indica ogni quante ore va eseguito il processo di aggiornamento incrementale
    ''' <summary>
    ''' Same Monday-to-Sunday order as the full update flags; the same care applies when
    ''' matching against System.DayOfWeek, where Sunday is 0.
    ''' </summary>
    Private IncrementalUpdateSwMon_internal As Boolean = False ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni lunedi'
    Private IncrementalUpdateSwTue_internal As Boolean = False ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni martedi'
    Private IncrementalUpdateSwWed_internal As Boolean = False ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni mercoledi'
    Private IncrementalUpdateSwThu_internal As Boolean = False ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni giovedi'
    Private IncrementalUpdateSwFri_internal As Boolean = False ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni venerdi'
    Private IncrementalUpdateSwSat_internal As Boolean = False ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni sabato
    Private IncrementalUpdateSwSun_internal As Boolean = False ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni domenica
    Private REGISTRY_VALUE_IsIncrementalUpdateEnabled As String = "IsIncrementalUpdateEnabled" ' Indica se il sincronizzatore effettua un aggiornamento incrementale del database secondo uno schema ripetuto (o pianificato)
    Private REGISTRY_VALUE_IncrementalUpdateStartTimeHour As String = "IncrementalUpdateStartTimeHour" ' Indica l'ora di avvio pianificata dell'aggiornamento incrementale
    Private REGISTRY_VALUE_IncrementalUpdateStartTimeMinute As String = "IncrementalUpdateStartTimeMinute" ' Indica i minuti di avvio pianificati dell'aggiornamento incrementale
    Private REGISTRY_VALUE_IncrementalUpdateRepeatEvery As String = "IncrementalUpdateRepeatEvery" ' Indica ogni quante ore va eseguito il processo di aggiornamento incrementale
    Private REGISTRY_VALUE_IncrementalUpdateSwMon As String = "IncrementalUpdateSwMon" ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni lunedi'
    Private REGISTRY_VALUE_IncrementalUpdateSwTue As String = "IncrementalUpdateSwTue" ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni martedi'
    Private REGISTRY_VALUE_IncrementalUpdateSwWed As String = "IncrementalUpdateSwWed" ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni mercoledi'
    Private REGISTRY_VALUE_IncrementalUpdateSwThu As String = "IncrementalUpdateSwThu" ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni giovedi'
    Private REGISTRY_VALUE_IncrementalUpdateSwFri As String = "IncrementalUpdateSwFri" ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni venerdi'
    Private REGISTRY_VALUE_IncrementalUpdateSwSat As String = "IncrementalUpdateSwSat" ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni sabato
    Private REGISTRY_VALUE_IncrementalUpdateSwSun As String = "IncrementalUpdateSwSun" ' Indica se il processo di aggiornamento incrementale deve essere eseguito ogni domenica
    ''' <summary>
    ''' The task value names are the same for every task. One registry key can hold only one
    ''' value per name, so each task's values have to live under a key of their own to stay
    ''' apart.
    ''' </summary>
    Const REGISTRY_VALUE_NumberOfTasks As String = "NumberOfTasks" ' Indica il numero di task del sincronizzatore di DormeNix
    Const REGISTRY_VALUE_IsTaskEnabled As String = "IsTaskEnabled" ' Indica se il task del sincronizzatore e' abilitato
    Const REGISTRY_VALUE_IsTaskScheduled As String = "IsTaskScheduled" ' Indica se il task del sincronizzatore e' pianificato
    ''' <summary>
    ''' Hour 0 to 23 and minute 0 to 59, as for any time of day.
    ''' </summary>
    Const REGISTRY_VALUE_TaskStartTimeHour As String = "TaskStartTimeHour" ' Indica l'ora di avvio predefinita di un task del sincronizzatore di DormeNix
    Const REGISTRY_VALUE_TaskStartTimeMinute As String = "TaskStartTimeMinute" ' Indica il minuto di avvio predefinito di un task del sincronizzatore di DormeNix
    ''' <summary>
    ''' The last-run parts are kept as five separate integers, like the process execution
    ''' fields. A Date can only be rebuilt from them when the year, month and day are in range;
    ''' a value of 0 in any of the three makes the Date constructor throw.
    ''' </summary>
    Const REGISTRY_VALUE_TaskLastRunTimeYear As String = "TaskLastRunTimeYear" ' Indica l'ultimo anno di esecuzione di un task del sincronizzatore di DormeNix
    Const REGISTRY_VALUE_TaskLastRunTimeMonth As String = "TaskLastRunTimeMonth" ' Indica l'ultimo mese di esecuzione di un task del sincronizzatore di DormeNix
    Const REGISTRY_VALUE_TaskLastRunTimeDay As String = "TaskLastRunTimeDay" ' Indica l'ultimo giorno di esecuzione di un task del sincronizzatore di DormeNix
    Const REGISTRY_VALUE_TaskLastRunTimeHour As String = "TaskLastRunTimeHour" ' Indica l'ultima ora di esecuzione di un task del sincronizzatore di DormeNix
    Const REGISTRY_VALUE_TaskLastRunTimeMinute As String = "TaskLastRunTimeMinute" ' Indica l'ultimo minuto di esecuzione di un task del sincronizzatore di DormeNix
    Const REGISTRY_VALUE_TaskRepeatEvery As String = "TaskRepeatEvery" ' Indica ogni quante ore va eventualmente ripetuto il task
    ''' <summary>
    ''' Same Monday-to-Sunday order as the schedule flags above; System.DayOfWeek puts Sunday at
    ''' 0, so positions do not line up.
    ''' </summary>
    Const REGISTRY_VALUE_TaskSwMon As String = "TaskSwMon" ' Indica se il task deve essere eseguito tutti i lunedi'
    Const REGISTRY_VALUE_TaskSwTue As String = "TaskSwTue" ' Indica se il task deve essere eseguito tutti i martedi
    Const REGISTRY_VALUE_TaskSwWed As String = "TaskSwWed" ' Indica se il task deve essere eseguito tutti i mercoledi
    Const REGISTRY_VALUE_TaskSwThu As String = "TaskSwThu" ' Indica se il task deve essere eseguito tutti i giovedi
    Const REGISTRY_VALUE_TaskSwFri As String = "TaskSwFri" ' Indica se il task deve essere eseguito tutti i venerdi
    Const REGISTRY_VALUE_TaskSwSat As String = "TaskSwSat" ' Indica se il task deve essere eseguito tutti i sabato
    ''' <summary>
    ''' The message texts start empty. Until they are assigned, any message built from them
    ''' comes out blank.
    ''' </summary>
    Private GB_è_già_presente As String = ""
    Private GB_I_metadati_del_connettore_sono_stati_inizializzati As String = "" ' Informa l'utente del fatto che i metadati del connettore sono stati inizializzati
    Private GB_I_metadati_sono_accessibili_in_modalità_di_lettura_e_scrittura As String = ""
    Private GB_I_metadati_sono_accessibili_in_modalità_di_sola_lettura As String = ""
    Private GB_Il_connettore_non_è_installato As String = ""
    Private GB_Il_sistema_ha_restituito_l_errore As String = ""
    Private GB_Il_sistema_ha_restituito_un_errore_durante_l_associazione_con_il_connettore As String = ""
    Private GB_Impossibile_leggere_il_valore_ConnectorName_I_metadati_del_connettore_non_possono_essere_caricati As String = ""
    Private GB_L_utente_non_fa_parte_del_gruppo_Administrators As String = ""
    Private GB_La_chiave_del_connettore_non_è_stata_trovata As String = ""
    Private GB_La_chiave_del_ticket_non_è_stata_trovata As String = ""
    Private GB_La_chiave_di_registro As String = ""
    Private GB_Nome_connettore As String = ""
    Private GB_Non_è_stato_possibile_associare_il_sistema_di_gestione_dei_metadati_ad_un_connettore_Il_sistema_verrà_contrassegnato_come_non_disponibile As String = ""
    Private GB_Questo_è_un_comportamento_atteso_quando_il_componente_Metadata_viene_eseguito_senza_i_diritti_amministrativi As String = ""
    Private GB_Una_istanza_generica_del_sistema_di_gestione_dei_metadati_è_stata_inizializzata_correttamente As String = ""
    Private GB_Il_connettore_è_in_fase_di_installazione As String = ""
    Private GB_La_chiave_di_registro_non_esiste As String = ""

    ' COSTRUTTORE
    ' -------------------------------------------------------------------------------------------------- '
    Sub New(UpgradeCode As Guid)
        ' Stored before either call below, so both can read the product's UpgradeCode through
        ' this field.
        Me.UpgradeCode_internal = UpgradeCode
        ' The GB_ message fields all start as empty strings. This call comes before
        ' MetadataInitialization, so any text it assigns to them is already in place when
        ' initialization runs.
        Me.GlobalizzaControlli()
        ' Runs last, after the UpgradeCode is stored and the message fields have been through
        ' GlobalizzaControlli.
        Me.MetadataInitialization()
    End Sub

End Class
