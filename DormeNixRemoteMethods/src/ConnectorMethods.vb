Imports System.Drawing
Imports LanleRix.StoredProcedures

''' <summary>
''' Because the class inherits MarshalByRefObject, remoting callers hold a proxy and every member
''' runs in the host's app domain against its own objects, not against a copy. All working fields
''' are Shared, so every instance, and therefore every remote call, reads and writes the same
''' configuration, metadata, stored-procedure wrapper, event log and update status.
''' </summary>
Public Class ConnectorMethods
    Inherits MarshalByRefObject

#Region "#Inizio sezione Dichiarazione Variabili"
#Region "##Inizio sezione Dichiarazione Variabili di Istanza"

#Region "###Inizio sezione delle Costanti di Istanza"
    ''' <summary>
    ''' Placeholder GUID passed as the client software GUID by both update routines when no client
    ''' software is involved. CreateOrUpdateHardwareObject also compares a hardware object's UUID
    ''' with it, and leaves the UUID out of the error log text when the two match.
    ''' </summary>
    Private ReadOnly DUMMY_GUID As Guid = New Guid("00000000-0000-0000-0000-000000000000")
    ''' <summary>
    ''' Sentinel date with three uses: ExecuteTwoWayUpdate skips the next-run log row when
    ''' NextUpdateTime equals it, CreateOrUpdateHardwareObject falls back to it when the detection
    ''' date cannot be built, and both ticket routines pass it for a date argument that carries no
    ''' value.
    ''' </summary>
    Private Const DUMMY_DATE As DateTime = #01/01/1800#
    ''' <summary>
    ''' Fixed GUID that both ticket routines pass three times to SPChiamataCrea_ASYNC, each time
    ''' paired with an empty string.
    ''' </summary>
    Private ReadOnly SYSTEM_GUID As Guid = New Guid("00000000-0000-0000-0000-000000000001")
#End Region

#Region "###Inizio sezione delle Variabili Condivise"

    ''' <summary>
    ''' Event log writer used by every member that logs. InitializeClass builds it once, after
    ''' Metadata_internal, and it receives the server, database, timeout, machine name, connector
    ''' name and logging type only as constructor arguments.
    ''' </summary>
    Private Shared LanleRixEventLog_internal As LanleRixEventLog
    ''' <summary>
    ''' One stored-procedure wrapper serves every database call. Each call's outcome is read back
    ''' from its properties (ErroreProcedura, NumeroErroreProcedura, DescrizioneErrore and, for
    ''' tickets, AnnoRiferimento and NumeroChiamata), so those properties describe whichever call
    ''' last went through this shared instance.
    ''' </summary>
    Private Shared LogiXSP_internal As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Connector metadata seeded from ReadOnlyConfiguration. It holds the install and registration
    ''' state and the editable settings (filters, limits, schedules, per-task ticket fields) that
    ''' nearly all properties in the last region read and write.
    ''' </summary>
    Private Shared Metadata_internal As DormeNix.Metadata.Metadata
    'DatabaseVariables
    Private Shared DatabaseVersion_internal As Version
    'UpdateServiceVariables
    Private Shared UpdateExecutionPercentage_internal As Byte
    ''' <summary>
    ''' Last update outcome, returned by ReadUpdateServiceStatus. It starts as
    ''' UPDATE_COMPLETED_CORRECTLY, so a poll made before any run never reads as running or failed;
    ''' ExecuteTwoWayUpdate sets UPDATE_RUNNING at the start of a run and one completed or finished
    ''' value at its end.
    ''' </summary>
    Private Shared UpdateServiceStatus_internal As UpdateServiceStatus = LanleRix.StoredProcedures.UpdateServiceStatus.UPDATE_COMPLETED_CORRECTLY
    ''' <summary>
    ''' True while ExecuteTwoWayUpdate owns a run. It is tested and claimed under
    ''' UpdateServiceStatusLock_internal, and it is cleared after the run or in that method's Catch
    ''' block.
    ''' </summary>
    Private Shared SwUpdateServiceStatusIsRunning_internal As Boolean = False
    ''' <summary>
    ''' Lock for the running flag's check and set. Being Shared and ReadOnly, it is the same object
    ''' for every instance, so requests arriving through different proxies still serialize on it.
    ''' </summary>
    Private Shared ReadOnly UpdateServiceStatusLock_internal As New Object
    'ReadOnlyConfiguration
    Private Shared ReadOnlyConfiguration_internal As ReadOnlyConfiguration
#End Region


#Region "###Inizio sezione delle Variabili di Classe"
    ''' <summary>
    ''' Shared guard: InitializeClass builds the shared objects only on its first call in this app
    ''' domain, and every later construction reuses them.
    ''' </summary>
    Private Shared SwIsClassInitialized_internal As Boolean = False
#End Region

#End Region

#Region "##Inizio sezione Dichiarazione Variabili di Classe"

#End Region

#End Region

#Region "#Inizio sezione dei Metodi Pubblici "

#Region "##Inizio sezione dei Metodi Pubblici di Inizializzazione"

    '****************************************************************************************************
    'InitializeClass (Sub)
    ' La Sub viene chiamata dal costruttore della classe.
    ' Questa routine legge le configurazioni cablate per questa opn e inizializza alcune variabili interne.
    ' Legge e imposta le variabili interne necessarie al funzionamento delle routine.
    '****************************************************************************************************
    Public Sub InitializeClass()
        ' The flag is set before any object is built, so a repeated call returns at once and
        ' leaves the existing shared objects in place, however many instances are created.
        If Not SwIsClassInitialized_internal Then
            SwIsClassInitialized_internal = True

            ' The configuration must exist first, because the Metadata constructor below takes
            ' every one of its arguments from it.
            ReadOnlyConfiguration_internal = New ReadOnlyConfiguration

            ' Metadata receives the fixed connector description, capability flags and task list
            ' from the configuration. Its runtime values (server and database name, timeout,
            ' logging type, install and registration state) are then read by the two constructors
            ' that follow and by the class constructor.
            Metadata_internal = New DormeNix.Metadata.Metadata(
                ReadOnlyConfiguration_internal.CONNECTOR_GUID,
                ReadOnlyConfiguration_internal.BETA,
                ReadOnlyConfiguration_internal.CONNECTOR_TYPE,
                ReadOnlyConfiguration_internal.IS_GLOBALIZED,
                ReadOnlyConfiguration_internal.MANUFACTURER_SITE,
                ReadOnlyConfiguration_internal.MANUFACTURER_SITE_SHOW_AS,
                ReadOnlyConfiguration_internal.MINIMUM_DB_VERSION,
                ReadOnlyConfiguration_internal.MINIMUM_DB_CONFIGURATION,
                ReadOnlyConfiguration_internal.MINIMUM_DB_CONFIGURATION_IS_MANDATORY,
                ReadOnlyConfiguration_internal.AVAILABLE_CULTURES,
                ReadOnlyConfiguration_internal.AVAILABLE_LANGUAGES,
                ReadOnlyConfiguration_internal.SERVICE_NAME,
                ReadOnlyConfiguration_internal.CAN_UPDATE_COMPLETELY,
                ReadOnlyConfiguration_internal.CAN_UPDATE_INCREMENTALLY,
                ReadOnlyConfiguration_internal.PREFERRED_TCP_PORT,
                ReadOnlyConfiguration_internal.HAS_SPECIFIC_CUSTOMIZATION,
                ReadOnlyConfiguration_internal.CAN_UPDATE_HARDWARE_OBJECTS,
                ReadOnlyConfiguration_internal.CAN_UPDATE_WORKSTATION_OBJECTS,
                ReadOnlyConfiguration_internal.HARDWARE_OBJECT_AVAILABLE_UNIQUENESS_TYPES,
                ReadOnlyConfiguration_internal.WORKSTATION_OBJECT_AVAILABLE_UNIQUENESS_TYPES,
                ReadOnlyConfiguration_internal.CAN_MANAGE_REQUIRE_CLIENTS_PREAPPROVATION,
                ReadOnlyConfiguration_internal.PREFERRED_VALUE_FOR_REQUIRES_CLIENTS_PREAPPROVATION,
                ReadOnlyConfiguration_internal.HAS_FOLDERS,
                ReadOnlyConfiguration_internal.NUMBER_OF_FOLDERS,
                ReadOnlyConfiguration_internal.HAS_SITES,
                ReadOnlyConfiguration_internal.SITE_HAS_FOLDERS,
                ReadOnlyConfiguration_internal.NUMBER_OF_FOLDERS_IN_SITE,
                ReadOnlyConfiguration_internal.SITE_HAS_IPv4_NETWORKS,
                ReadOnlyConfiguration_internal.NUMBER_OF_IPv4_NETWORKS_IN_SITE,
                ReadOnlyConfiguration_internal.SITE_HAS_IPv6_NETWORKS,
                ReadOnlyConfiguration_internal.NUMBER_OF_IPv6_NETWORKS_IN_SITE,
                ReadOnlyConfiguration_internal.NUMBER_OF_TASKS,
                ReadOnlyConfiguration_internal.CONNECTOR_TASKS)

            ' SP and LanleRixEventLog both take settings from Metadata_internal, so they must be
            ' created after it. The event log receives the machine name, connector name and
            ' LoggingType as they are at initialization time.
            LogiXSP_internal = New SP(Metadata_internal.ConnectionTimeOut)
            LanleRixEventLog_internal = New LanleRixEventLog(Metadata_internal.LanleRixServerName, Metadata_internal.LanleRixDataBaseName, Metadata_internal.ConnectionTimeOut, Environment.MachineName, Metadata_internal.CONNECTOR_NAME, Metadata_internal.LoggingType)
        End If
    End Sub


    '****************************************************************************************************
    ' New
    ' Costruttore della classe.
    ' Questa Sub non ha parametri.
    '****************************************************************************************************
    Public Sub New()
        ' InitializeClass runs before the checks below, so Metadata_internal and LogiXSP_internal
        ' exist on the first construction; on later constructions it does nothing and the existing
        ' shared objects are used.
        Call InitializeClass()
        ' DatabaseVersion_internal is recomputed on every construction. The short database version
        ' is fetched only when metadata exists and the connector is both installed and registered;
        ' each other path stores 0.0.0. Example: an installed but unregistered connector never
        ' queries the database and ends with 0.0.0.
        If Metadata_internal IsNot Nothing Then
            If Metadata_internal.ISConnectorInstalled Then
                If Metadata_internal.IsConnectorRegistered Then
                    ' VersioneRidottaDatabase is given the metadata's server and database names,
                    ' so building an instance of a registered connector costs a call to that
                    ' database.
                    DatabaseVersion_internal = LogiXSP_internal.VersioneRidottaDatabase(Metadata_internal.LanleRixServerName, Metadata_internal.LanleRixDataBaseName)
                Else
                    DatabaseVersion_internal = New Version(0, 0, 0)
                End If
            Else
                DatabaseVersion_internal = New Version(0, 0, 0)
            End If
        Else
            DatabaseVersion_internal = New Version(0, 0, 0)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Integer addition: with VB's default overflow checking, a sum beyond the Integer range, such
    ''' as Integer.MaxValue + 1, throws OverflowException instead of wrapping.
    ''' </summary>
    Public Function Sum(ByVal a As Integer, ByVal b As Integer) As Integer
        Return a + b
    End Function

#Region "##Inizio sezione dei Metodi Pubblici rentador"

#Region "###Inizio sezione delle Proprietà Pubbliche di sola lettura"

#Region "####Inizio sezione delle Proprietà Pubbliche di sola lettura dalla ReadOnlyConfiguration"
    ''' <summary>
    ''' Connector identity from the configuration. Every event log row written by this class passes
    ''' this value as its first argument, while the stored-procedure calls pass
    ''' Metadata_internal.ConnectorGUID instead.
    ''' </summary>
    Public ReadOnly Property CONNECTOR_GUID As Guid
        Get
            Return ReadOnlyConfiguration_internal.CONNECTOR_GUID
        End Get
    End Property

    Public ReadOnly Property UPGRADE_CODE As Guid
        Get
            Return ReadOnlyConfiguration_internal.CONNECTOR_GUID
        End Get
    End Property

    ''' <summary>
    ''' From here to CONNECTOR_TASKS the getters return ReadOnlyConfiguration values unchanged,
    ''' except MANUFACTURER and ConnectorTasks, which read Metadata. Many of the same values were
    ''' handed to the Metadata constructor, so both sources start from the same configuration.
    ''' </summary>
    Public ReadOnly Property BETA As Boolean
        Get
            Return ReadOnlyConfiguration_internal.BETA
        End Get
    End Property

    ''' <summary>
    ''' Service name as stored in the configuration; the same value was passed to the Metadata
    ''' constructor.
    ''' </summary>
    Public ReadOnly Property SERVICE_NAME As String
        Get
            Return ReadOnlyConfiguration_internal.SERVICE_NAME
        End Get
    End Property

    Public ReadOnly Property CONNECTOR_TYPE As ConnectorType
        Get
            Return ReadOnlyConfiguration_internal.CONNECTOR_TYPE
        End Get
    End Property

    Public ReadOnly Property PREFERRED_TCP_PORT As Integer
        Get
            Return ReadOnlyConfiguration_internal.PREFERRED_TCP_PORT
        End Get
    End Property

    ''' <summary>
    ''' Typed Object, so a remote caller receives whatever the configuration holds here and must
    ''' convert it itself.
    ''' </summary>
    Public ReadOnly Property HAS_SPECIFIC_CUSTOMIZATION As Object
        Get
            Return ReadOnlyConfiguration_internal.HAS_SPECIFIC_CUSTOMIZATION
        End Get
    End Property

    Public ReadOnly Property CONNECTOR_ICON As Image
        Get
            Return ReadOnlyConfiguration_internal.CONNECTOR_IMAGE.c
        End Get
    End Property

    ''' <summary>
    ''' Unlike its neighbours this reads Metadata_internal. The Metadata constructor call in
    ''' InitializeClass passes the manufacturer site and its display text but no manufacturer name,
    ''' so this value is produced by Metadata.
    ''' </summary>
    Public ReadOnly Property MANUFACTURER As String
        Get
            Return Metadata_internal.Manufacturer
        End Get
    End Property

    Public ReadOnly Property MANUFACTURER_SITE As String
        Get
            Return ReadOnlyConfiguration_internal.MANUFACTURER_SITE
        End Get
    End Property

    Public ReadOnly Property MANUFACTURER_SITE_SHOW_AS As String
        Get
            Return ReadOnlyConfiguration_internal.MANUFACTURER_SITE_SHOW_AS
        End Get
    End Property

    Public ReadOnly Property MINIMUM_DB_VERSION As Version
        Get
            Return ReadOnlyConfiguration_internal.MINIMUM_DB_VERSION
        End Get
    End Property

    Public ReadOnly Property MINIMUM_DB_CONFIGURATION As ConfigurazioneLanleRix
        Get
            Return ReadOnlyConfiguration_internal.MINIMUM_DB_CONFIGURATION
        End Get
    End Property

    ''' <summary>
    ''' Flag paired with MINIMUM_DB_CONFIGURATION and MINIMUM_DB_VERSION, returned from the
    ''' configuration as stored.
    ''' </summary>
    Public ReadOnly Property MINIMUM_DB_CONFIGURATION_IS_MANDATORY As Boolean
        Get
            Return ReadOnlyConfiguration_internal.MINIMUM_DB_CONFIGURATION_IS_MANDATORY
        End Get
    End Property

    ''' <summary>
    ''' Globalization flag from the configuration. The cultures and languages below come from the
    ''' same object, and ExecuteTwoWayUpdate separately applies Metadata's DefaultCulture to its
    ''' thread.
    ''' </summary>
    Public ReadOnly Property IS_GLOBALIZED As Boolean
        Get
            Return ReadOnlyConfiguration_internal.IS_GLOBALIZED
        End Get
    End Property

    Public ReadOnly Property AVAILABLE_CULTURES As String()
        Get
            Return ReadOnlyConfiguration_internal.AVAILABLE_CULTURES
        End Get
    End Property

    Public ReadOnly Property AVAILABLE_LANGUAGES As String()
        Get
            Return ReadOnlyConfiguration_internal.AVAILABLE_LANGUAGES
        End Get
    End Property

    ''' <summary>
    ''' Update capability flags. ExecuteTwoWayUpdate does not read them, and it dispatches any
    ''' FULL_UPDATE or INCREMENTAL_UPDATE request it receives.
    ''' </summary>
    Public ReadOnly Property CAN_UPDATE_COMPLETELY As Boolean
        Get
            Return ReadOnlyConfiguration_internal.CAN_UPDATE_COMPLETELY
        End Get
    End Property

    Public ReadOnly Property CAN_UPDATE_INCREMENTALLY As Boolean
        Get
            Return ReadOnlyConfiguration_internal.CAN_UPDATE_INCREMENTALLY
        End Get
    End Property

    Public ReadOnly Property CAN_UPDATE_HARDWARE_OBJECTS As Boolean
        Get
            Return ReadOnlyConfiguration_internal.CAN_UPDATE_HARDWARE_OBJECTS
        End Get
    End Property

    Public ReadOnly Property CAN_UPDATE_WORKSTATION_OBJECTS As Boolean
        Get
            Return ReadOnlyConfiguration_internal.CAN_UPDATE_WORKSTATION_OBJECTS
        End Get
    End Property

    ''' <summary>
    ''' Uniqueness types the connector offers for hardware objects. The one in force is
    ''' HardwareObjectSelectedUniquenessType, stored in Metadata, which CreateOrUpdateHardwareObject
    ''' passes to the stored procedure.
    ''' </summary>
    Public ReadOnly Property HARDWARE_OBJECT_AVAILABLE_UNIQUENESS_TYPES As HardwareObjectUniquenessType()
        Get
            Return ReadOnlyConfiguration_internal.HARDWARE_OBJECT_AVAILABLE_UNIQUENESS_TYPES
        End Get
    End Property

    ''' <summary>
    ''' Uniqueness types offered for workstation objects. The one in force is
    ''' WorkstationObjectSelectedUniquenessType, stored in Metadata, which CreateOrUpdateUserObject
    ''' passes to its stored procedure.
    ''' </summary>
    Public ReadOnly Property WORKSTATION_OBJECT_AVAILABLE_UNIQUENESS_TYPES As WorkstationObjectUniquenessType()
        Get
            Return ReadOnlyConfiguration_internal.WORKSTATION_OBJECT_AVAILABLE_UNIQUENESS_TYPES
        End Get
    End Property

    ''' <summary>
    ''' Capability and preferred value for client pre-approval, as configured. The create/update
    ''' routines only see the outcome, as result codes -171, -172 and -175.
    ''' </summary>
    Public ReadOnly Property CAN_MANAGE_REQUIRE_CLIENTS_PREAPPROVATION As Boolean
        Get
            Return ReadOnlyConfiguration_internal.CAN_MANAGE_REQUIRE_CLIENTS_PREAPPROVATION
        End Get
    End Property

    Public ReadOnly Property PREFERRED_VALUE_FOR_REQUIRES_CLIENTS_PREAPPROVATION As Boolean
        Get
            Return ReadOnlyConfiguration_internal.PREFERRED_VALUE_FOR_REQUIRES_CLIENTS_PREAPPROVATION
        End Get
    End Property

    ''' <summary>
    ''' Folder, site and network capabilities: each HAS_ or SITE_HAS_ flag has a NUMBER_OF_ count
    ''' read from the same configuration, and the getters return both exactly as stored without
    ''' relating one to the other.
    ''' </summary>
    Public ReadOnly Property HAS_FOLDERS As Boolean
        Get
            Return ReadOnlyConfiguration_internal.HAS_FOLDERS
        End Get
    End Property

    Public ReadOnly Property NUMBER_OF_FOLDERS As Integer
        Get
            Return ReadOnlyConfiguration_internal.NUMBER_OF_FOLDERS
        End Get
    End Property

    Public ReadOnly Property HAS_SITES As Boolean
        Get
            Return ReadOnlyConfiguration_internal.HAS_SITES
        End Get
    End Property

    Public ReadOnly Property SITE_HAS_FOLDERS As Boolean
        Get
            Return ReadOnlyConfiguration_internal.SITE_HAS_FOLDERS
        End Get
    End Property

    Public ReadOnly Property NUMBER_OF_FOLDERS_IN_SITE As Integer
        Get
            Return ReadOnlyConfiguration_internal.NUMBER_OF_FOLDERS_IN_SITE
        End Get
    End Property

    Public ReadOnly Property SITE_HAS_IPv4_NETWORKS As Boolean
        Get
            Return ReadOnlyConfiguration_internal.SITE_HAS_IPv4_NETWORKS
        End Get
    End Property

    Public ReadOnly Property NUMBER_OF_IPv4_NETWORKS_IN_SITE As Integer
        Get
            Return ReadOnlyConfiguration_internal.NUMBER_OF_IPv4_NETWORKS_IN_SITE
        End Get
    End Property

    Public ReadOnly Property SITE_HAS_IPv6_NETWORKS As Boolean
        Get
            Return ReadOnlyConfiguration_internal.SITE_HAS_IPv6_NETWORKS
        End Get
    End Property

    Public ReadOnly Property NUMBER_OF_IPv6_NETWORKS_IN_SITE As Integer
        Get
            Return ReadOnlyConfiguration_internal.NUMBER_OF_IPv6_NETWORKS_IN_SITE
        End Get
    End Property

    ''' <summary>
    ''' Count as configured. The Task_Code lookups below handle eleven codes, TASK_0 through
    ''' TASK_10, whatever this count is.
    ''' </summary>
    Public ReadOnly Property NUMBER_OF_TASKS As Integer
        Get
            Return ReadOnlyConfiguration_internal.NUMBER_OF_TASKS
        End Get
    End Property

    ''' <summary>
    ''' Read-write task list kept in Metadata, distinct from CONNECTOR_TASKS below. Metadata was
    ''' built from CONNECTOR_TASKS, but the setter here replaces only the metadata's list and does
    ''' not touch the configuration's.
    ''' </summary>
    Public Property ConnectorTasks As OpenConnectorTask()
        Get
            Return Metadata_internal.ConnectorTasks
        End Get
        Set(value As OpenConnectorTask())
            Metadata_internal.ConnectorTasks = value
        End Set
    End Property

    Public ReadOnly Property CONNECTOR_TASKS As OpenConnectorTask()
        Get
            Return ReadOnlyConfiguration_internal.CONNECTOR_TASKS
        End Get
    End Property

    ''' <summary>
    ''' Declared Default, so indexing an instance directly, as in
    ''' connector(ReadOnlyConfiguration.Task_Code.TASK_3), reads this property. Each code reads its
    ''' own configuration field, and a code outside TASK_0 to TASK_10 falls to Case Else and yields
    ''' an empty string, not an error.
    ''' </summary>
    Default Public ReadOnly Property TASK_UNIQUE_KEY(ByVal TaskCode As ReadOnlyConfiguration.Task_Code) As String
        Get
            Dim ReturnTaskKeyValue As String
            Select Case TaskCode
                Case ReadOnlyConfiguration.Task_Code.TASK_0
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_0
                Case ReadOnlyConfiguration.Task_Code.TASK_1
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_1
                Case ReadOnlyConfiguration.Task_Code.TASK_2
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_2
                Case ReadOnlyConfiguration.Task_Code.TASK_3
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_3
                Case ReadOnlyConfiguration.Task_Code.TASK_4
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_4
                Case ReadOnlyConfiguration.Task_Code.TASK_5
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_5
                Case ReadOnlyConfiguration.Task_Code.TASK_6
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_6
                Case ReadOnlyConfiguration.Task_Code.TASK_7
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_7
                Case ReadOnlyConfiguration.Task_Code.TASK_8
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_8
                Case ReadOnlyConfiguration.Task_Code.TASK_9
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_9
                Case ReadOnlyConfiguration.Task_Code.TASK_10
                    ReturnTaskKeyValue = ReadOnlyConfiguration_internal.TASK_UNIQUE_KEY_10
                Case Else
                    ReturnTaskKeyValue = ""
            End Select
            Return ReturnTaskKeyValue
        End Get
    End Property

    ''' <summary>
    ''' Same mapping as TASK_UNIQUE_KEY, for descriptions. ExecuteTwoWayTask, the RunTask routines
    ''' and both ticket routines embed this text in log rows, so a code with no Case gives an empty
    ''' name in those messages.
    ''' </summary>
    Public ReadOnly Property TASK_DESCRIPTION(ByVal TaskCode As ReadOnlyConfiguration.Task_Code) As String
        Get
            Dim ReturnTaskDescriptionValue As String
            Select Case TaskCode
                Case ReadOnlyConfiguration.Task_Code.TASK_0
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_0
                Case ReadOnlyConfiguration.Task_Code.TASK_1
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_1
                Case ReadOnlyConfiguration.Task_Code.TASK_2
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_2
                Case ReadOnlyConfiguration.Task_Code.TASK_3
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_3
                Case ReadOnlyConfiguration.Task_Code.TASK_4
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_4
                Case ReadOnlyConfiguration.Task_Code.TASK_5
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_5
                Case ReadOnlyConfiguration.Task_Code.TASK_6
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_6
                Case ReadOnlyConfiguration.Task_Code.TASK_7
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_7
                Case ReadOnlyConfiguration.Task_Code.TASK_8
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_8
                Case ReadOnlyConfiguration.Task_Code.TASK_9
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_9
                Case ReadOnlyConfiguration.Task_Code.TASK_10
                    ReturnTaskDescriptionValue = ReadOnlyConfiguration_internal.TASK_DESCRIPTION_10
                Case Else
                    ReturnTaskDescriptionValue = ""
            End Select
            Return ReturnTaskDescriptionValue
        End Get
    End Property

    ''' <summary>
    ''' Boolean lookups start at False, and no Case Else is needed: a code with no Case reads as not
    ''' schedulable. This reads the configuration through a Task_Code; IS_TASK_SCHEDULABLE further
    ''' down takes an Integer and reads Metadata instead.
    ''' </summary>
    Public ReadOnly Property TASK_IS_SCHEDULABLE(ByVal TaskCode As ReadOnlyConfiguration.Task_Code) As Boolean
        Get
            Dim ReturnTaskIsSchedulableValue As Boolean = False
            Select Case TaskCode
                Case ReadOnlyConfiguration.Task_Code.TASK_0
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_0
                Case ReadOnlyConfiguration.Task_Code.TASK_1
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_1
                Case ReadOnlyConfiguration.Task_Code.TASK_2
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_2
                Case ReadOnlyConfiguration.Task_Code.TASK_3
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_3
                Case ReadOnlyConfiguration.Task_Code.TASK_4
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_4
                Case ReadOnlyConfiguration.Task_Code.TASK_5
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_5
                Case ReadOnlyConfiguration.Task_Code.TASK_6
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_6
                Case ReadOnlyConfiguration.Task_Code.TASK_7
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_7
                Case ReadOnlyConfiguration.Task_Code.TASK_8
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_8
                Case ReadOnlyConfiguration.Task_Code.TASK_9
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_9
                Case ReadOnlyConfiguration.Task_Code.TASK_10
                    ReturnTaskIsSchedulableValue = ReadOnlyConfiguration_internal.TASK_IS_SCHEDULABLE_10
            End Select
            Return ReturnTaskIsSchedulableValue
        End Get
    End Property

    ''' <summary>
    ''' Reads the configuration's TICKET_HAS_CUSTOMIZABLE_TITLE field for the code, False for any
    ''' other code. The title a ticket gets is TicketProblemTitle from Metadata, which RunTask00 and
    ''' RunTask01 pass to CreateGenericTaskTicket.
    ''' </summary>
    Public ReadOnly Property TICKET_TITLE_IS_CUSTOMIZABLE(ByVal TaskCode As ReadOnlyConfiguration.Task_Code) As Boolean
        Get
            Dim ReturnTicketHasCustomizableTitleValue As Boolean = False
            Select Case TaskCode
                Case ReadOnlyConfiguration.Task_Code.TASK_0
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_0
                Case ReadOnlyConfiguration.Task_Code.TASK_1
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_1
                Case ReadOnlyConfiguration.Task_Code.TASK_2
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_2
                Case ReadOnlyConfiguration.Task_Code.TASK_3
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_3
                Case ReadOnlyConfiguration.Task_Code.TASK_4
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_4
                Case ReadOnlyConfiguration.Task_Code.TASK_5
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_5
                Case ReadOnlyConfiguration.Task_Code.TASK_6
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_6
                Case ReadOnlyConfiguration.Task_Code.TASK_7
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_7
                Case ReadOnlyConfiguration.Task_Code.TASK_8
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_8
                Case ReadOnlyConfiguration.Task_Code.TASK_9
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_9
                Case ReadOnlyConfiguration.Task_Code.TASK_10
                    ReturnTicketHasCustomizableTitleValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_TITLE_10
            End Select
            Return ReturnTicketHasCustomizableTitleValue
        End Get
    End Property

    ''' <summary>
    ''' Same pattern for the ticket description flag; the description sent with a ticket is
    ''' TicketProblemDescription from Metadata.
    ''' </summary>
    Public ReadOnly Property TICKET_DESCRIPTION_IS_CUSTOMIZABLE(ByVal TaskCode As ReadOnlyConfiguration.Task_Code) As Boolean
        Get
            Dim ReturnTicketHasCustomizableDescriptionValue As Boolean = False
            Select Case TaskCode
                Case ReadOnlyConfiguration.Task_Code.TASK_0
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_0
                Case ReadOnlyConfiguration.Task_Code.TASK_1
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_1
                Case ReadOnlyConfiguration.Task_Code.TASK_2
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_2
                Case ReadOnlyConfiguration.Task_Code.TASK_3
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_3
                Case ReadOnlyConfiguration.Task_Code.TASK_4
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_4
                Case ReadOnlyConfiguration.Task_Code.TASK_5
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_5
                Case ReadOnlyConfiguration.Task_Code.TASK_6
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_6
                Case ReadOnlyConfiguration.Task_Code.TASK_7
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_7
                Case ReadOnlyConfiguration.Task_Code.TASK_8
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_8
                Case ReadOnlyConfiguration.Task_Code.TASK_9
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_9
                Case ReadOnlyConfiguration.Task_Code.TASK_10
                    ReturnTicketHasCustomizableDescriptionValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_10
            End Select
            Return ReturnTicketHasCustomizableDescriptionValue
        End Get
    End Property

    ''' <summary>
    ''' Same pattern for the ticket object flag; the generic ticket takes its object type and object
    ''' GUID from TicketTipoOggetto and TicketSIDOggetto in Metadata.
    ''' </summary>
    Public ReadOnly Property TICKET_OBJECT_IS_CUSTOMIZABLE(ByVal TaskCode As ReadOnlyConfiguration.Task_Code) As Boolean
        Get
            Dim ReturnTicketHasCustomizableObjectValue As Boolean = False
            Select Case TaskCode
                Case ReadOnlyConfiguration.Task_Code.TASK_0
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_0
                Case ReadOnlyConfiguration.Task_Code.TASK_1
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_1
                Case ReadOnlyConfiguration.Task_Code.TASK_2
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_2
                Case ReadOnlyConfiguration.Task_Code.TASK_3
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_3
                Case ReadOnlyConfiguration.Task_Code.TASK_4
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_4
                Case ReadOnlyConfiguration.Task_Code.TASK_5
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_5
                Case ReadOnlyConfiguration.Task_Code.TASK_6
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_6
                Case ReadOnlyConfiguration.Task_Code.TASK_7
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_7
                Case ReadOnlyConfiguration.Task_Code.TASK_8
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_8
                Case ReadOnlyConfiguration.Task_Code.TASK_9
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_9
                Case ReadOnlyConfiguration.Task_Code.TASK_10
                    ReturnTicketHasCustomizableObjectValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_OBJECT_10
            End Select
            Return ReturnTicketHasCustomizableObjectValue
        End Get
    End Property

    ''' <summary>
    ''' Same pattern for the ticket contact flag; the generic ticket takes its contact GUID and the
    ''' alternative contact fields from Metadata.
    ''' </summary>
    Public ReadOnly Property TICKET_CONTACT_IS_CUSTOMIZABLE(ByVal TaskCode As ReadOnlyConfiguration.Task_Code) As Boolean
        Get
            Dim ReturnTicketHasCustomizableContactValue As Boolean = False
            Select Case TaskCode
                Case ReadOnlyConfiguration.Task_Code.TASK_0
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_0
                Case ReadOnlyConfiguration.Task_Code.TASK_1
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_1
                Case ReadOnlyConfiguration.Task_Code.TASK_2
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_2
                Case ReadOnlyConfiguration.Task_Code.TASK_3
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_3
                Case ReadOnlyConfiguration.Task_Code.TASK_4
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_4
                Case ReadOnlyConfiguration.Task_Code.TASK_5
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_5
                Case ReadOnlyConfiguration.Task_Code.TASK_6
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_6
                Case ReadOnlyConfiguration.Task_Code.TASK_7
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_7
                Case ReadOnlyConfiguration.Task_Code.TASK_8
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_8
                Case ReadOnlyConfiguration.Task_Code.TASK_9
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_9
                Case ReadOnlyConfiguration.Task_Code.TASK_10
                    ReturnTicketHasCustomizableContactValue = ReadOnlyConfiguration_internal.TICKET_HAS_CUSTOMIZABLE_CONTACT_10
            End Select
            Return ReturnTicketHasCustomizableContactValue
        End Get
    End Property
#End Region

#End Region

#Region "###Inizio sezione dei Metodi Pubblici di Funzionamento da Remoto"
    '****************************************************************************************************
    ' ReadUpdateExecutionPercentage
    ' Usata durante l'aggiornamento per leggere la percentuale di esecuzione.
    ' Questa funzione non ha parametri.
    '****************************************************************************************************
    Public Function ReadUpdateExecutionPercentage() As Byte
        ' Shared progress value. During a run it moves to 25, 50, 75 and 100 as each update
        ' routine finishes its four objects, and ExecuteTwoWayUpdate returns it to 0 when a run
        ' ends through the normal path.
        Return UpdateExecutionPercentage_internal
    End Function


    '****************************************************************************************************
    'ReadUpdateServiceStatus.
    '****************************************************************************************************
    Public Function ReadUpdateServiceStatus() As UpdateServiceStatus
        ' Remote callers poll this, above all after ExecuteOneWayUpdate, which returns nothing.
        ' The only values set come from ExecuteTwoWayUpdate: UPDATE_RUNNING during a run, or for a
        ' request turned away because a run is active, then UPDATE_COMPLETED_CORRECTLY,
        ' UPDATE_COMPLETED_WITH_ERRORS or UPDATE_FINISHED_UNEXPECTEDLY.
        Return UpdateServiceStatus_internal
    End Function


    '****************************************************************************************************
    ' ReadRemoteSystemVersion
    ' In StringaVersione restituisce la descrizione della versione del sistema remoto.
    ' La funzione ritorna sempre vero.
    ' Per la sua natura la funzione non scrive sul log eventi del database.
    '****************************************************************************************************
    Private Function ReadRemoteSystemVersion(ByRef StringaVersione As Object) As Boolean
        ' The text starts from a localized resource, so it follows the thread's UI culture, which
        ' ExecuteTwoWayUpdate sets to the metadata's default culture before calling here. The
        ' parameter is an Object ByRef, so the caller's String LogString is passed in and
        ' overwritten on return.
        StringaVersione = My.Resources.La_versione_del_sistema_remoto_è + ": " + Metadata_internal.PRODUCT_VERSION.ToString
        Return True
    End Function

    '****************************************************************************************************
    ' ExecuteOneWayUpdate
    ' Entry-point dell'aggiornamento remoto asincrono generico (fire-and-forget).
    ' Questa sub riceve la richiesta di un aggiornamento remoto asincrono generico. Le possibilità sono due: 
    ' completo o incrementale.
    ' Questa particolare sub esegue ASINCRONAMENTE l'aggiornamento. Proprio per questa sua caratteristica 
    ' non ci sono ritorni sullo stato di esecuzione dell'aggiornamento.
    '****************************************************************************************************
    <System.Runtime.Remoting.Messaging.OneWay()>
    Public Sub ExecuteOneWayUpdate(ByVal RequestedUpdateType As UpdateType, ByVal NextUpdateTime As DateTime)
        ' With OneWay, a remoting client's call returns without waiting and receives neither a
        ' result nor an exception. The synchronous method then runs in the host, so its outcome
        ' can only be read through ReadUpdateServiceStatus and ReadUpdateExecutionPercentage.
        Call ExecuteTwoWayUpdate(RequestedUpdateType, NextUpdateTime)
    End Sub
    '****************************************************************************************************
    ' ExecuteTwoWayUpdate
    ' Entry-point dell'aggiornamento remoto sincrono completo o incrementale.
    ' Questa sub riceve la richiesta di un aggiornamento remoto sincrono di tipo specificato.
    ' La procedura di aggiornamento completo o incrementale esegue le istruzioni necessarie ad
    ' aggiornare il database degli oggetti di LanleRix.
    ' I parametri della sub sono: 
    ' - RequestedUpdateType è il tipo di aggiornamento richiesto:  Completo oppure Incrementale.
    ' - NextUpdateTime è la data della prossima esecuzione pianificata da scrivere sul log eventi.
    ' Al termine dell'esecuzione scrive le informazioni sull'aggiornamento sul database di LanleRix.
    '****************************************************************************************************
    Public Sub ExecuteTwoWayUpdate(ByVal RequestedUpdateType As UpdateType, ByVal NextUpdateTime As DateTime)
        Dim LastDatabaseVersion As Version = New Version(0, 0, 0)
        ' Assigned only on the installed path and read only by the next-run message on that same
        ' path.
        Dim DateTimeFormatInformation As System.Globalization.DateTimeFormatInfo
        Dim LogString As String = ""
        ' Both counters start at 0 and are filled ByRef by the update routine chosen below.
        ' ObjectsCopied = -1 is that routine's signal that it stopped on an exception.
        Dim ObjectsToCopy As Int64
        Dim ObjectsCopied As Int64
        Try
            'Procedura di aggiornamento
            Dim SwCanStartUpdate As Boolean
            ' Check and claim happen under one lock, so two concurrent requests cannot both see
            ' the flag clear and both claim it. The flag is claimed only when metadata exists and
            ' the connector is installed, but SwCanStartUpdate reflects only whether another run
            ' was active, so the branches below still handle missing metadata and an uninstalled
            ' connector.
            SyncLock UpdateServiceStatusLock_internal
                SwCanStartUpdate = Not SwUpdateServiceStatusIsRunning_internal
                If SwCanStartUpdate AndAlso Metadata_internal IsNot Nothing AndAlso Metadata_internal.ISConnectorInstalled Then
                    SwUpdateServiceStatusIsRunning_internal = True
                End If
            End SyncLock
            ' A request that finds a run already active does no work and reaches the final Else,
            ' which only sets UPDATE_RUNNING.
            If SwCanStartUpdate Then
                'Verifica che Metadata non sia Missing
                If Metadata_internal IsNot Nothing Then
                    If Metadata_internal.ISConnectorInstalled Then
                        SwUpdateServiceStatusIsRunning_internal = True
                        ' The start time goes into Metadata, where the
                        ' LastProcessExecutionDateTime property later reads it.
                        Metadata_internal.LastProcessExecutionDateTime = DateTime.Now
                        'Sincronizza la lingua dell'assembly con la lingua prefenita
                        Threading.Thread.CurrentThread.CurrentUICulture = Metadata_internal.DefaultCulture
                        Threading.Thread.CurrentThread.CurrentCulture = Metadata_internal.DefaultCulture
                        ' The format info is taken from the same culture so that the next-run
                        ' message uses that culture's date and time patterns.
                        DateTimeFormatInformation = Metadata_internal.DefaultCulture.DateTimeFormat
                        UpdateServiceStatus_internal = UpdateServiceStatus.UPDATE_RUNNING
                        LogString = My.Resources.La_lingua_del_log_eventi_è_impostata_su + " (" + Metadata_internal.DefaultCulture.ToString + ")."
                        ' The write type is chosen per row: this language row uses
                        ' WRITE_IF_REQUESTED, while the version, count and outcome rows below use
                        ' WRITE_ALWAYS.
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                        ' ReadRemoteSystemVersion overwrites LogString with the version text
                        ' before the row is written.
                        If ReadRemoteSystemVersion(LogString) Then
                            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_ALWAYS)
                        Else
                            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_ALWAYS)
                        End If


                        'Esegue il tipo di aggiornamento richiesto
                        Select Case RequestedUpdateType
                            ' FULL_UPDATE runs the user-object routine and INCREMENTAL_UPDATE the
                            ' hardware-object routine. Any other UpdateType matches neither Case,
                            ' both counters stay 0, and the run is logged as 0 of 0 and ends as
                            ' UPDATE_COMPLETED_CORRECTLY because 0 < 0 is false.
                            Case UpdateType.FULL_UPDATE
                                Call Me.RunFullUpdate(ObjectsToCopy, ObjectsCopied)
                            Case UpdateType.INCREMENTAL_UPDATE
                                Call Me.RunIncrementalUpdate(ObjectsToCopy, ObjectsCopied)
                        End Select


                        'La ObjectsCopied uguale a -1 significa che non è possibile ottenere informazioni sul 
                        'settore da copiare per un errore di sistema imprevisto
                        If ObjectsCopied = -1 Then
                            ' -1 is set only in the Catch blocks of the two update routines, so
                            ' this branch means an exception stopped the routine part way and the
                            ' objects counted before it are not reported.
                            LogString = My.Resources.La_procedura_di_aggiornamento_è_terminata_con_un_errore_inatteso
                            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_ALWAYS)
                            UpdateServiceStatus_internal = UpdateServiceStatus.UPDATE_FINISHED_UNEXPECTEDLY
                        Else
                            ' Example: 3 of 4 objects accepted logs the count as 3 of 4 and then
                            ' takes the errors branch, while 4 of 4 takes the no-errors branch. An
                            ' object counts only when its routine returned
                            ' OBJECT_CORRECTLY_CREATED or OBJECT_CORRECTLY_UPDATED, so approval
                            ' outcomes such as -171 and -172 also count against the run here.
                            LogString = My.Resources.La_procedura_di_aggiornamento_ha_creato_o_aggiornato + " " + CStr(ObjectsCopied) + " " + My.Resources.oggetti_su + " " + CStr(ObjectsToCopy) + "."
                            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_ALWAYS)

                            'Aggiornamento con errori
                            If ObjectsCopied < ObjectsToCopy Then
                                ' Only the message depends on the update type; the resulting
                                ' status is the same for a full and an incremental run.
                                If RequestedUpdateType = UpdateType.FULL_UPDATE Then
                                    LogString = My.Resources.La_procedura_di_aggiornamento_completo_è_terminata_con_alcuni_errori
                                Else
                                    LogString = My.Resources.La_procedura_di_aggiornamento_incrementale_è_terminata_con_alcuni_errori
                                End If
                                LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_ALWAYS)
                                UpdateServiceStatus_internal = UpdateServiceStatus.UPDATE_COMPLETED_WITH_ERRORS

                                'Aggiornamento senza errori
                            Else
                                If RequestedUpdateType = UpdateType.FULL_UPDATE Then
                                    LogString = My.Resources.La_procedura_di_aggiornamento_completo_è_terminata_senza_errori
                                Else
                                    LogString = My.Resources.La_procedura_di_aggiornamento_incrementale_è_terminata_senza_errori
                                End If
                                LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_ALWAYS)
                                UpdateServiceStatus_internal = UpdateServiceStatus.UPDATE_COMPLETED_CORRECTLY
                            End If
                        End If

                        'Scrive su event log la prossima esecuzione
                        If NextUpdateTime <> DUMMY_DATE Then
                            ' The time is rendered with the culture's long-date pattern and
                            ' short-time pattern joined by " - ". A caller that passes DUMMY_DATE
                            ' suppresses this row entirely.
                            If RequestedUpdateType = UpdateType.FULL_UPDATE Then
                                LogString = My.Resources.Il_prossimo_aggiornamento_completo_è_pianificato_per + " " + Format(NextUpdateTime, DateTimeFormatInformation.LongDatePattern + " - " + DateTimeFormatInformation.ShortTimePattern) + "."
                            Else
                                LogString = My.Resources.Il_prossimo_aggiornamento_incrementale_è_pianificato_per + " " + Format(NextUpdateTime, DateTimeFormatInformation.LongDatePattern + " - " + DateTimeFormatInformation.ShortTimePattern) + "."
                            End If
                            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_ALWAYS)
                        End If
                    Else
                        ' Reached when metadata exists but the connector is not installed. The
                        ' message is the same resource used when metadata is missing, and this
                        ' path also reaches the reset below.
                        LogString = My.Resources.I_metadati_del_connettore_non_sono_disponibili
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                        UpdateServiceStatus_internal = UpdateServiceStatus.UPDATE_FINISHED_UNEXPECTEDLY
                    End If

                    ' Runs after both the installed and the not-installed path, so the next
                    ' request can claim the flag. The outer Else for missing metadata skips this,
                    ' because the flag was not claimed there.
                    UpdateExecutionPercentage_internal = 0
                    SwUpdateServiceStatusIsRunning_internal = False
                Else
                    ' Metadata is missing: the flag was not claimed, and the status keeps whatever
                    ' value it had.
                    LogString = My.Resources.I_metadati_del_connettore_non_sono_disponibili
                    LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                End If
            Else
                ' A request turned away because another run holds the flag only sets
                ' UPDATE_RUNNING here; the active run overwrites it when it ends.
                UpdateServiceStatus_internal = UpdateServiceStatus.UPDATE_RUNNING
            End If
        Catch ex As Exception
            ' The flag is cleared first so that later requests can start even though this run
            ' ended on an exception.
            SwUpdateServiceStatusIsRunning_internal = False
            LogString = My.Resources.Il_processo_di_aggiornamento_è_terminato_inaspettatamente_con_l_errore + ": " + ex.Message + "."
            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
            UpdateServiceStatus_internal = UpdateServiceStatus.UPDATE_FINISHED_UNEXPECTEDLY
        End Try
    End Sub

#End Region

#Region "###Inizio sezione dei Metodi Pubblici Opziionali"

#End Region

#Region "###Inizio sezione dei Metodi Pubblici Privati"

    '****************************************************************************************************
    ' RunIncrementalUpdate
    ' Procedura di aggiornamento incrementale: crea o aggiorna gli oggetti hardware.
    ' In ObjectsToCopy restituisce il numero di oggetti da elaborare, in ObjectsCopied quelli elaborati.
    '****************************************************************************************************
    Private Sub RunIncrementalUpdate(ByRef ObjectsToCopy As Int64, ByRef ObjectsCopied As Int64)
        ' LogString is assigned before each use, so no initial value is needed.
        Dim LogString As String
        Try
            LogString = My.Resources.Inizio_del_processo_di_aggiornamento_automatico_incrementale
            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_ALWAYS)
            Dim ReturnValue As UpdateResult
            ' One OggettoHardware instance is reused for all four calls, and only fields assigned
            ' before each call change. Unassigned fields carry over: the third and fourth objects
            ' keep the empty IMEI and the note set for the second.
            Dim HardwareObject As OggettoHardware = New OggettoHardware
            ' The total is fixed at 4 before any call, so the caller's success test always
            ' compares against 4; an exception part way sets ObjectsCopied to -1 instead of
            ' leaving a partial count.
            ObjectsToCopy = 4
            ObjectsCopied = 0
            HardwareObject.NomeNetBIOS = "SRV-001"
            HardwareObject.DominioWorkgroup = "GARBEVO"
            HardwareObject.DescrizioneProduttore = "Dell Inc."
            HardwareObject.DescrizioneModello = "PowerEdge 1900"
            HardwareObject.IMEI = "IMEI1"
            HardwareObject.Note = "Note1"
            ' DUMMY_GUID and an empty version mean no client software is associated, and an empty
            ' string is passed for the approval notes. Each object carries its own fixed GUID, the
            ' same on every run.
            ReturnValue = CreateOrUpdateHardwareObject(DUMMY_GUID, "", New Guid("297A1031-A1D5-4BC6-AFA0-A05387398836"), "", HardwareObject)
            ' Progress rises after each object whatever its result, to 25, 50, 75 and finally 100
            ' for the four objects.
            UpdateExecutionPercentage_internal = 25
            ' Or is VB's non-short-circuit operator; with two Boolean comparisons it gives the
            ' same result as OrElse. Only a created or updated result adds to the count.
            If ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED Or ReturnValue = UpdateResult.OBJECT_CORRECTLY_UPDATED Then
                ObjectsCopied += 1
            End If
            HardwareObject.NomeNetBIOS = "PC-001"
            HardwareObject.DominioWorkgroup = "GARBEVO"
            HardwareObject.DescrizioneModello = "Inspiron 7520"
            HardwareObject.DescrizioneProduttore = "Dell Inc."
            HardwareObject.IMEI = ""
            HardwareObject.Note = "Note2"
            ReturnValue = CreateOrUpdateHardwareObject(DUMMY_GUID, "", New Guid("0DA1A3AD-0FA7-44CF-838A-273BA106B1F5"), "", HardwareObject)
            ' Second object: half the work is done.
            UpdateExecutionPercentage_internal = 50
            If ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED Or ReturnValue = UpdateResult.OBJECT_CORRECTLY_UPDATED Then
                ObjectsCopied += 1
            End If
            HardwareObject.NomeNetBIOS = "PC-002"
            HardwareObject.DominioWorkgroup = "GARBEVO"
            HardwareObject.DescrizioneModello = "Inspiron 7520"
            HardwareObject.DescrizioneProduttore = "Dell Inc."
            ReturnValue = CreateOrUpdateHardwareObject(DUMMY_GUID, "", New Guid("FE85C174-1DDA-497C-9E8D-C0A1E49694C9"), "", HardwareObject)
            ' Third object: progress 75.
            UpdateExecutionPercentage_internal = 75
            If ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED Or ReturnValue = UpdateResult.OBJECT_CORRECTLY_UPDATED Then
                ObjectsCopied += 1
            End If
            HardwareObject.NomeNetBIOS = "PC-003"
            HardwareObject.DominioWorkgroup = "GARBEVO"
            HardwareObject.DescrizioneModello = "Inspiron 7520"
            HardwareObject.DescrizioneProduttore = "Dell Inc."
            ReturnValue = CreateOrUpdateHardwareObject(DUMMY_GUID, "", New Guid("8F7070E7-1D9E-4E4D-8A5E-ABEC1B15D721"), "", HardwareObject)
            ' Fourth and last object: progress 100 before the count check, so a poll can read 100
            ' just before the routine returns.
            UpdateExecutionPercentage_internal = 100
            If ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED Or ReturnValue = UpdateResult.OBJECT_CORRECTLY_UPDATED Then
                ObjectsCopied += 1
            End If
        Catch ex As Exception
            ' -1 tells ExecuteTwoWayUpdate to log an unexpected end. ObjectsToCopy keeps whatever
            ' value it reached before the exception.
            ObjectsCopied = -1
            LogString = My.Resources.Errore_riscontrato_durante_la_procedura_di_aggiornamento_incrementale + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message
            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_ALWAYS)
        End Try
    End Sub

    '****************************************************************************************************
    ' RunFullUpdate
    ' Procedura di aggiornamento completo: crea o aggiorna gli oggetti utente.
    ' In ObjectsToCopy restituisce il numero di oggetti da elaborare, in ObjectsCopied quelli elaborati.
    '****************************************************************************************************
    Private Sub RunFullUpdate(ByRef ObjectsToCopy As Int64, ByRef ObjectsCopied As Int64)
        Dim LogString As String
        Try
            LogString = My.Resources.Inizio_del_processo_di_aggiornamento_automatico_completo
            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_ALWAYS)
            Dim ReturnValue As UpdateResult
            ' One UserObject instance is reused for the four calls, but all eight fields are
            ' reassigned before each call, so none of them carries over from the previous object.
            Dim UserObjectItem As UserObject = New UserObject
            ' Same fixed total of 4 as the incremental routine, and the same -1 signal on
            ' exception.
            ObjectsToCopy = 4
            ObjectsCopied = 0
            UserObjectItem.MatricolaAziendale = "UO0001"
            UserObjectItem.Prefisso = "Rag."
            UserObjectItem.DescrizionePostazione = "Paolo Verdi"
            UserObjectItem.Ruolo = "Manager"
            UserObjectItem.DominioWorkgroup = "GARBEVO"
            UserObjectItem.NomeUtente = "paolo.verdi"
            UserObjectItem.eMail = "paolo.verdi@garbevo.example"
            UserObjectItem.NotePostazione = "Note10"
            ' DUMMY_GUID and empty strings for client version and approval notes, as in the
            ' hardware routine; each user object has its own fixed GUID.
            ReturnValue = CreateOrUpdateUserObject(DUMMY_GUID, "", New Guid("50E1E5E3-F22F-4A70-9BEE-6E4BE2B9F5D2"), "", UserObjectItem)
            ' Progress after the first of four user objects.
            UpdateExecutionPercentage_internal = 25
            If ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED Or ReturnValue = UpdateResult.OBJECT_CORRECTLY_UPDATED Then
                ObjectsCopied += 1
            End If
            UserObjectItem.MatricolaAziendale = "UO0002"
            UserObjectItem.Prefisso = "Dott.ssa"
            UserObjectItem.DescrizionePostazione = "Laura Gallo"
            UserObjectItem.Ruolo = "HR Manager"
            UserObjectItem.DominioWorkgroup = "GARBEVO"
            UserObjectItem.NomeUtente = "laura.gallo"
            UserObjectItem.eMail = "laura.gallo@garbevo.example"
            UserObjectItem.NotePostazione = "Note20"
            ReturnValue = CreateOrUpdateUserObject(DUMMY_GUID, "", New Guid("B1BD8A32-880D-4B41-A669-22D12ED9D92C"), "", UserObjectItem)
            UpdateExecutionPercentage_internal = 50
            If ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED Or ReturnValue = UpdateResult.OBJECT_CORRECTLY_UPDATED Then
                ObjectsCopied += 1
            End If
            UserObjectItem.MatricolaAziendale = "UO0003"
            UserObjectItem.Prefisso = "Dott."
            UserObjectItem.DescrizionePostazione = "Marco Conti"
            UserObjectItem.Ruolo = "Manager"
            UserObjectItem.DominioWorkgroup = "GARBEVO"
            UserObjectItem.NomeUtente = "marco.conti"
            UserObjectItem.eMail = "marco.conti@garbevo.example"
            UserObjectItem.NotePostazione = "Note30"
            ReturnValue = CreateOrUpdateUserObject(DUMMY_GUID, "", New Guid("CEF99EFD-4BA0-4615-B34C-1EA0C989E63E"), "", UserObjectItem)
            UpdateExecutionPercentage_internal = 75
            If ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED Or ReturnValue = UpdateResult.OBJECT_CORRECTLY_UPDATED Then
                ObjectsCopied += 1
            End If
            UserObjectItem.MatricolaAziendale = "UO0004"
            UserObjectItem.Prefisso = "Geom."
            UserObjectItem.DescrizionePostazione = "Luca Ferri"
            UserObjectItem.Ruolo = "HR Ufficio Acquisti"
            UserObjectItem.DominioWorkgroup = "GARBEVO"
            UserObjectItem.NomeUtente = "luca.ferri"
            UserObjectItem.eMail = "luca.ferri@garbevo.example"
            UserObjectItem.NotePostazione = "Note40"
            ReturnValue = CreateOrUpdateUserObject(DUMMY_GUID, "", New Guid("FC19B9F5-1FBB-4F32-A208-CCAC275B9E03"), "", UserObjectItem)
            ' Last object: progress 100, then the final count check.
            UpdateExecutionPercentage_internal = 100
            If ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED Or ReturnValue = UpdateResult.OBJECT_CORRECTLY_UPDATED Then
                ObjectsCopied += 1
            End If
        Catch ex As Exception
            ' Same -1 contract as the incremental routine, so ExecuteTwoWayUpdate reports
            ' UPDATE_FINISHED_UNEXPECTEDLY.
            ObjectsCopied = -1
            LogString = My.Resources.Errore_riscontrato_durante_la_procedura_di_aggiornamento_completo + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message
            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_ALWAYS)
        End Try
    End Sub

    '****************************************************************************************************
    ' CreateOrUpdateHardwareObject
    ' Routine di verifica, creazione o aggiornamento di un oggetto Hardware.
    ' La routine si compone di cinque parti distinte:
    ' 1) Verifica della creazione o aggiornamento dell'oggetto tramite chiamata a LanleRix;
    ' 2) Centralina degli stati delle risposte alla procedura;
    ' 3) Creazione delle condizioni per il caricamento in locale delle informazioni necessarie;
    ' 4) Aggiornamento o creazione effettiva dell'oggetto in documentazione;
    ' 5) Ritorno dello stato finale;
    ' La routine prevede come primo parametro il GUID e la Versione del Software DormeNixClient (se esistente).
    ' Il secondo parametro, invece, riguarda il GUID dell'Oggetto Hardware specifico da verificare o creare.
    ' Il terzo parametro, Oggetto Hardware, è invece la classe che descrive come tale oggetto.
    '****************************************************************************************************
    Private Function CreateOrUpdateHardwareObject(ByVal ClientSoftwareGUID As Guid, ByVal ClientSoftwareVersion As String, ByVal ObjectGUID As Guid, ByVal ApprovalNotes As String, ByVal HardwareObject As OggettoHardware) As UpdateResult
        ' Starts empty so that the Trim test below works when the domain is blank.
        Dim ObjectName As String = ""
        Dim ObjectCreationTime As DateTime
        Dim ReturnValue As UpdateResult
        Dim LogString As String

        'Costruisce il nome Netbios con il dominio
        If HardwareObject.DominioWorkgroup.Trim <> "" Then
            ObjectName = HardwareObject.DominioWorkgroup
        End If
        ' The name is used only in success log rows. Domain and NetBIOS name are joined by a
        ' backslash, e.g. DOMAIN and PC-1 give DOMAIN\PC-1; a blank NetBIOS name leaves the domain
        ' alone, and a blank domain leaves just the NetBIOS name.
        If ObjectName.Trim <> "" Then
            If HardwareObject.NomeNetBIOS.Trim <> "" Then
                ObjectName += "\" + HardwareObject.NomeNetBIOS
            End If
        Else
            ObjectName = HardwareObject.NomeNetBIOS
        End If


        ' Without metadata no stored procedure is called; the Else logs and ReturnValue is
        ' returned unassigned, holding the enum's default.
        If Metadata_internal IsNot Nothing Then
            ' The time of day comes from OraRilevazione; the three DateAdd steps then move its
            ' year, month and day to the separate detection fields.
            ObjectCreationTime = HardwareObject.OraRilevazione
            'Costruisce la data
            Try
                ' Each step adds the difference between the target part and the current part, so
                ' the time of day is kept. Example: a time on day 31 moved to a 30-day month lands
                ' on day 30, and the day step then adds GiornoRilevazione - 30, still ending on
                ' the requested day. A difference that takes the value outside the DateTime range
                ' throws, and the Catch substitutes DUMMY_DATE.
                ObjectCreationTime = DateAdd(DateInterval.Year, HardwareObject.AnnoRilevazione - ObjectCreationTime.Year, ObjectCreationTime)
                ObjectCreationTime = DateAdd(DateInterval.Month, HardwareObject.MeseRilevazione - ObjectCreationTime.Month, ObjectCreationTime)
                ObjectCreationTime = DateAdd(DateInterval.Day, HardwareObject.GiornoRilevazione - ObjectCreationTime.Day, ObjectCreationTime)
            Catch ex As Exception
                ObjectCreationTime = DUMMY_DATE
            End Try


            ' The whole object goes as HardwareObject.MainXElement, together with the metadata's
            ' filter organization, new-object permission and limit, domain filter and selected
            ' hardware uniqueness type. The outcome is not returned but read from
            ' LogiXSP_internal's properties right after the call.
            Call LogiXSP_internal.SPDormeNixHardwareCreaOModifica(Metadata_internal.LanleRixServerName, Metadata_internal.LanleRixDataBaseName, False, Metadata_internal.ConnectorGUID, Environment.MachineName, ClientSoftwareGUID, ClientSoftwareVersion, ObjectGUID, ApprovalNotes, Metadata_internal.FilterOrganization, Metadata_internal.CanAddNewObjectsToTheFilterOrganization, Metadata_internal.NewObjectsCreationLimit, Metadata_internal.FilterDomainWorkgroup, Metadata_internal.HardwareObjectSelectedUniquenessType, HardwareObject.MainXElement)
            ' ErroreProcedura False with code 1, 2 or 19 means success. Any other code on this
            ' path matches no Case, logs nothing and leaves ReturnValue at its default.
            If Not LogiXSP_internal.ErroreProcedura Then
                Select Case LogiXSP_internal.NumeroErroreProcedura
                    Case 1
                        ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED
                        LogString = My.Resources.Oggetto + " " + ObjectName + " " + My.Resources.creato_correttamente
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case 2
                        ReturnValue = UpdateResult.OBJECT_CORRECTLY_UPDATED
                        LogString = My.Resources.Oggetto + " " + ObjectName + " " + My.Resources.aggiornato_correttamente
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' 19 counts as created for the caller but also writes a CRITICAL row for the
                    ' failed automatic mail.
                    Case 19
                        ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED
                        LogString = My.Resources.Oggetto + " " + ObjectName + " " + My.Resources.creato_correttamente
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                        LogString = My.Resources.È_fallito_l_invio_della_mail_automatica_per_la_creazione_dell_oggetto + " " + ObjectName
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                End Select
            Else
                ' The error text lists each non-blank identifier in brackets, in the order NetBIOS
                ' name, serial number, Matricola, UUID, MSISDN, e.g. [PC-1][ABC123] when only the
                ' first two are set.
                LogString = My.Resources.L_oggetto + " "
                If HardwareObject.NomeNetBIOS.Trim <> "" Then
                    LogString += "[" + HardwareObject.NomeNetBIOS + "]"
                End If
                If HardwareObject.SerialNumber.Trim <> "" Then
                    LogString += "[" + HardwareObject.SerialNumber + "]"
                End If
                If HardwareObject.Matricola.Trim <> "" Then
                    LogString += "[" + HardwareObject.Matricola + "]"
                End If
                ' The UUID is included unless it matches DUMMY_GUID.
                If HardwareObject.UUID <> DUMMY_GUID Then
                    LogString += "[" + HardwareObject.UUID.ToString + "]"
                End If
                If HardwareObject.MSISDN.Trim <> "" Then
                    LogString += "[" + HardwareObject.MSISDN + "]"
                End If
                LogString += " " + My.Resources.ha_generato_un_errore_in_fase_di_aggiornamento
                ' Negative codes map one to one onto UpdateResult members, except that -1 and
                ' 1001, -295 and -296, and -297 and -298 share a result. -171 and -172 are
                ' approval outcomes and are logged as WARNING; every other error here is CRITICAL.
                Select Case LogiXSP_internal.NumeroErroreProcedura
                    Case -3
                        ReturnValue = UpdateResult.EXPIRED_DEMO
                        LogString = LogString + ": " + My.Resources.Operazione_fuori_dai_limiti_della_licenza_del_software
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -4
                        ReturnValue = UpdateResult.DATABASE_BEING_UPDATED
                        LogString = LogString + ": " + My.Resources.Il_database_è_in_fase_di_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -5
                        ReturnValue = UpdateResult.ORGANIZATION_NOT_FOUND
                        ' The filter organization GUID is appended so that the row names the
                        ' organization that was not found.
                        LogString = LogString + ": " + My.Resources.L_organizzazione_specificata_non_esiste + " (" + Metadata_internal.FilterOrganization.ToString + ")"
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -6
                        ReturnValue = UpdateResult.ORGANIZATION_IS_READ_ONLY_MODE
                        LogString = LogString + ": " + My.Resources.L_oggetto_è_presente_ma_l_organizzazione_è_in_modalità_di_sola_lettura
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -8
                        ReturnValue = UpdateResult.OBJECT_NOT_FOUND
                        LogString = LogString + ": " + My.Resources.L_oggetto_non_è_stato_trovato
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' -1 and 1001 share one result and append the stored procedure's own error
                    ' description.
                    Case -1, 1001
                        ReturnValue = UpdateResult.ERROR_ENCOUNTERED_DURING_OBJECT_CREATION_OR_UPDATE
                        LogString = LogString + ": " + My.Resources.Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto + " (" + LogiXSP_internal.DescrizioneErrore + ")]"
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -56
                        ReturnValue = UpdateResult.LOG_IS_ACTIVATED_WITH_WRONG_UPDATE_SERVER
                        LogString = LogString + ": " + My.Resources.Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoco_è_diverso
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -143
                        ReturnValue = UpdateResult.THE_CONNECTOR_IS_NOT_REGISTERED_IN_THE_DATABASE
                        LogString = LogString + ": " + My.Resources.Il_connettore_non_è_registrato_nel_database
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' The hardware routine uses -145 for not updatable and -152 for not unique;
                    ' CreateOrUpdateUserObject maps the same results from -162 and -163.
                    Case -145
                        ReturnValue = UpdateResult.OBJECT_NOT_UPDATABLE_IN_UPDATE_CONTEXT
                        LogString = LogString + ": " + My.Resources.L_oggetto_è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -146
                        ReturnValue = UpdateResult.NOT_ENOUGH_UNIQUE_DATA_TO_UPDATE_THE_OBJECT
                        LogString = LogString + ": " + My.Resources.L_oggetto_non_è_aggiornabile_perché_è_sprovvisto_di_una_chiave_univoca
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -147
                        ReturnValue = UpdateResult.ORGANIZATION_FILTER_NOT_FOUND
                        LogString = LogString + ": " + My.Resources.L_organizzazione_filtro_specificata_nel_contesto_di_aggiornamento_non_esiste
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -148
                        ReturnValue = UpdateResult.ORGANIZATION_FILTER_IS_READ_ONLY_MODE
                        LogString = LogString + ": " + My.Resources.L_organizzazione_filtro_specificata_nel_contesto_di_aggiornamento_è_di_sola_lettura
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -149
                        ReturnValue = UpdateResult.OBJECT_IS_NOT_AUTHORIZED_IN_UPDATE_CONTEXT
                        LogString = LogString + ": " + My.Resources.L_oggetto_non_è_compatibile_con_il_contesto_di_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -150
                        ReturnValue = UpdateResult.OBJECT_NOT_FOUND_IN_UPDATE_CONTEXT
                        LogString = LogString + ": " + My.Resources.L_oggetto_non_è_presente_nel_contesto_di_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -151
                        ReturnValue = UpdateResult.ENTRY_UPDATE_LOCATION_EXCEEDED
                        LogString = LogString + ": " + My.Resources.L_oggetto_non_può_essere_creato_perché_è_stato_raggiunto_il_limite_della_posizione_di_inserimento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -152
                        ReturnValue = UpdateResult.OBJECT_IS_NOT_UNIQUE_IN_UPDATE_CONTEXT
                        LogString = LogString + ": " + My.Resources.L_oggetto_non_è_unico_nel_contesto_di_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' Approval results are written at WARNING level, unlike the errors around
                    ' them.
                    Case -171
                        ReturnValue = UpdateResult.THE_OBJECT_IS_NOT_APPROVED
                        LogString = LogString + ": " + My.Resources.L_oggetto_non_è_approvato
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -172
                        ReturnValue = UpdateResult.THE_OBJECT_HAS_BEEN_ADDED_TO_THE_PENDING_APPROVAL_LIST
                        LogString = LogString + ": " + My.Resources.L_oggetto_è_stato_aggiunto_alla_lista_degli_oggetti_in_attesa_di_approvazione
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -175
                        ReturnValue = UpdateResult.THE_CONNECTOR_REQUIRES_CLIENT_PRE_APPROVATION_BUT_THE_CLIENT_DID_NOT_SUPPLY_A_UNIQUE_GUID_FOR_THE_UPDATE_PROCESS
                        LogString = LogString + ": " + My.Resources.Il_connettore_richiede_l_approvazione_preventiva_degli_oggetti_ma_l_oggetto_non_ha_fornito_un_GUID_univoco_per_l_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' -176 refuses hardware objects; the user routine has -177 for workstations
                    ' instead.
                    Case -176
                        ReturnValue = UpdateResult.THE_CONNECTOR_CANNOT_MANAGE_HARDWARE_OBJECTS
                        LogString = LogString + ": " + My.Resources.Il_connettore_non_può_gestire_oggetti_di_questo_tipo
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -294
                        ReturnValue = UpdateResult.THE_UNIQUENESS_OF_THE_OBJECT_CANNOT_BE_VERIFIED
                        LogString = LogString + ": " + My.Resources.L_unicità_dell_oggetto_nel_contesto_di_aggiornamento_non_può_essere_verificata
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -295, -296
                        ReturnValue = UpdateResult.THE_ORGANIZATION_THAT_CONTAINS_THE_OBJECT_IS_READ_ONLY
                        LogString = LogString + ": " + My.Resources.L_organizzazione_dell_oggetto_è_di_sola_lettura
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -297, -298
                        ReturnValue = UpdateResult.THE_OBJECT_CANNOT_BE_CREATED_IN_THE_DATABASE_BECAUSE_THE_LIMIT_ORGANIZATION_HAS_NOT_BEEN_SPECIFIED
                        LogString = LogString + ": " + My.Resources.L_oggetto_non_può_essere_creato_nel_contesto_di_aggiornamento_perché_l_organizzazione_filtro_non_è_stata_specificata
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -299
                        ReturnValue = UpdateResult.THE_CONNECTOR_IS_NOT_AUTHORIZED_TO_CREATE_NEW_OBJECTS
                        LogString = LogString + ": " + My.Resources.Il_connettore_non_è_autorizzato_a_creare_nuovi_oggetti
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' Unknown codes keep both the number and the stored procedure's description in
                    ' the text, e.g. code -500 logs "(-500)" followed by the description, so new
                    ' codes can still be traced.
                    Case Else
                        ReturnValue = UpdateResult.UNEXPECTED_ERROR
                        LogString = LogString + ": " + My.Resources.Errore_inatteso +
                                    " (" + CStr(LogiXSP_internal.NumeroErroreProcedura) +
                                    ") " + My.Resources.durante_l_aggiornamento_dell_oggetto +
                                    " (" + LogiXSP_internal.DescrizioneErrore + ")]"
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                End Select
            End If
        Else
            ' Same message as the other metadata checks; ReturnValue stays at the enum's default.
            LogString = My.Resources.I_metadati_del_connettore_non_sono_disponibili
            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
        End If
        Return ReturnValue
    End Function

    '****************************************************************************************************
    ' CreateOrUpdateUserObject
    ' Routine di verifica, creazione o aggiornamento di una Postazione.
    ' La routine si compone di cinque parti distinte:
    ' 1) Verifica della creazione o aggiornamento dell'oggetto tramite chiamata a LanleRix;
    ' 2) Centralina degli stati delle risposte alla procedura;
    ' 3) Creazione delle condizioni per il caricamento in locale delle informazioni necessarie;
    ' 4) Aggiornamento o creazione effettiva dell'oggetto in documentazione;
    ' 5) Ritorno dello stato finale;
    ' La routine prevede come primo parametro il GUID e la Versione del Software DormeNixClient (se esistente).
    ' Il secondo parametro, invece, riguarda il GUID dell'Oggetto Postazione specifico da verificare o creare.
    ' Il terzo parametro, Postazione, è invece la classe che descrive come tale oggetto.
    '****************************************************************************************************
    Private Function CreateOrUpdateUserObject(ByVal SoftwareClientGUID As Guid, ByVal SoftwareClientVersion As String, ByVal ObjectGUID As Guid, ByVal ApprovalNotes As String, ByVal WorkstationObject As UserObject) As UpdateResult
        ' Follows CreateOrUpdateHardwareObject step for step, with the user stored procedure, the
        ' workstation uniqueness type and its own table of result codes.
        Dim ReturnValue As UpdateResult
        Dim LogString As String
        Dim WorkstationDescription As String

        ' The description names the object in success rows, as the composed domain\NetBIOS name
        ' does for hardware.
        WorkstationDescription = WorkstationObject.DescrizionePostazione

        If Metadata_internal IsNot Nothing Then
            ' The object goes as WorkstationObject.MainXElement with the same metadata filters and
            ' limit as the hardware call, but with WorkstationObjectSelectedUniquenessType.
            Call LogiXSP_internal.SPDormeNixUtenteCreaOModifica(Metadata_internal.LanleRixServerName, Metadata_internal.LanleRixDataBaseName, False, Metadata_internal.ConnectorGUID, Environment.MachineName, SoftwareClientGUID, SoftwareClientVersion, ObjectGUID, ApprovalNotes, Metadata_internal.FilterOrganization, Metadata_internal.CanAddNewObjectsToTheFilterOrganization, Metadata_internal.NewObjectsCreationLimit, Metadata_internal.FilterDomainWorkgroup, Metadata_internal.WorkstationObjectSelectedUniquenessType, WorkstationObject.MainXElement)
            ' Success codes are 1, 2 and 19 as for hardware; another code on this path leaves
            ' ReturnValue at its default without logging.
            If Not LogiXSP_internal.ErroreProcedura Then
                Select Case LogiXSP_internal.NumeroErroreProcedura
                    Case 1
                        ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED
                        LogString = My.Resources.Oggetto + " " + WorkstationDescription + " " + My.Resources.creato_correttamente
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case 2
                        ReturnValue = UpdateResult.OBJECT_CORRECTLY_UPDATED
                        LogString = My.Resources.Oggetto + " " + WorkstationDescription + " " + My.Resources.aggiornato_correttamente
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' 19 counts as created, logs with the workstation wording and also writes a
                    ' CRITICAL row for the failed automatic mail.
                    Case 19
                        ReturnValue = UpdateResult.OBJECT_CORRECTLY_CREATED
                        LogString = My.Resources.Postazione + " " + WorkstationDescription + " " + My.Resources.creata_correttamente
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                        LogString = My.Resources.È_fallito_l_invio_della_mail_automatica_per_la_creazione_della_postazione + " " + WorkstationDescription
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                End Select
            Else
                ' Brackets list the non-blank description, user name and domain, in that order,
                ' e.g. [Name][user][DOMAIN].
                LogString = My.Resources.L_oggetto + " "
                If WorkstationObject.DescrizionePostazione.Trim <> "" Then
                    LogString += "[" + WorkstationObject.DescrizionePostazione + "]"
                End If
                If WorkstationObject.NomeUtente.Trim <> "" Then
                    LogString += "[" + WorkstationObject.NomeUtente + "]"
                End If
                If WorkstationObject.DominioWorkgroup.Trim <> "" Then
                    LogString += "[" + WorkstationObject.DominioWorkgroup + "]"
                End If
                LogString += " " + My.Resources.ha_generato_un_errore_in_fase_di_aggiornamento
                ' The mapping differs from the hardware routine: -162 to -166 cover the
                ' update-context cases, -177 refuses workstations and -196 reports a missing
                ' manager, while -171 and -172 again log as WARNING.
                Select Case LogiXSP_internal.NumeroErroreProcedura
                    Case -1, 1001
                        ReturnValue = UpdateResult.ERROR_ENCOUNTERED_DURING_OBJECT_CREATION_OR_UPDATE
                        LogString += ": " + My.Resources.Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto + " (" + LogiXSP_internal.DescrizioneErrore + ")]"
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -3
                        ReturnValue = UpdateResult.EXPIRED_DEMO
                        LogString += ": " + My.Resources.Operazione_fuori_dai_limiti_della_licenza_del_software
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -4
                        ReturnValue = UpdateResult.DATABASE_BEING_UPDATED
                        LogString += ": " + My.Resources.Il_database_è_in_fase_di_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -5
                        ReturnValue = UpdateResult.ORGANIZATION_NOT_FOUND
                        ' The filter organization GUID is appended here as in the hardware
                        ' routine.
                        LogString += ": " + My.Resources.L_organizzazione_specificata_non_esiste + " (" + Metadata_internal.FilterOrganization.ToString + ")]"
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -6
                        ReturnValue = UpdateResult.ORGANIZATION_IS_READ_ONLY_MODE
                        LogString += ": " + My.Resources.L_oggetto_è_presente_ma_l_organizzazione_è_in_modalità_di_sola_lettura
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -8
                        ReturnValue = UpdateResult.OBJECT_NOT_FOUND
                        LogString += ": " + My.Resources.L_oggetto_non_è_stato_trovato
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -143
                        ReturnValue = UpdateResult.THE_CONNECTOR_IS_NOT_REGISTERED_IN_THE_DATABASE
                        LogString += ": " + My.Resources.Il_connettore_non_è_registrato_nel_database
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -146
                        ReturnValue = UpdateResult.NOT_ENOUGH_UNIQUE_DATA_TO_UPDATE_THE_OBJECT
                        LogString += ": " + My.Resources.L_oggetto_non_è_aggiornabile_perché_è_sprovvisto_di_una_chiave_univoca
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -147
                        ReturnValue = UpdateResult.ORGANIZATION_FILTER_NOT_FOUND
                        LogString += ": " + My.Resources.L_organizzazione_filtro_specificata_nel_contesto_di_aggiornamento_non_esiste
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -148
                        ReturnValue = UpdateResult.ORGANIZATION_FILTER_IS_READ_ONLY_MODE
                        LogString += ": " + My.Resources.L_organizzazione_filtro_specificata_nel_contesto_di_aggiornamento_è_di_sola_lettura
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -149
                        ReturnValue = UpdateResult.OBJECT_IS_NOT_AUTHORIZED_IN_UPDATE_CONTEXT
                        LogString += ": " + My.Resources.L_oggetto_non_è_compatibile_con_il_contesto_di_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -150
                        ReturnValue = UpdateResult.OBJECT_NOT_FOUND_IN_UPDATE_CONTEXT
                        LogString += ": " + My.Resources.L_oggetto_non_è_presente_nel_contesto_di_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -162
                        ReturnValue = UpdateResult.OBJECT_NOT_UPDATABLE_IN_UPDATE_CONTEXT
                        LogString += ": " + My.Resources.L_oggetto_è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -163
                        ReturnValue = UpdateResult.OBJECT_IS_NOT_UNIQUE_IN_UPDATE_CONTEXT
                        LogString += ": " + My.Resources.L_oggetto_non_è_unico_nel_contesto_di_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -164
                        ReturnValue = UpdateResult.ENTRY_UPDATE_LOCATION_EXCEEDED
                        LogString += ": " + My.Resources.L_oggetto_non_può_essere_creato_perché_è_stato_raggiunto_il_limite_della_posizione_di_inserimento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' -165 and -150 give the same result and message.
                    Case -165
                        ReturnValue = UpdateResult.OBJECT_NOT_FOUND_IN_UPDATE_CONTEXT
                        LogString += ": " + My.Resources.L_oggetto_non_è_presente_nel_contesto_di_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' -166 and -149 give the same result and message.
                    Case -166
                        ReturnValue = UpdateResult.OBJECT_IS_NOT_AUTHORIZED_IN_UPDATE_CONTEXT
                        LogString += ": " + My.Resources.L_oggetto_non_è_compatibile_con_il_contesto_di_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -171
                        ReturnValue = UpdateResult.THE_OBJECT_IS_NOT_APPROVED
                        LogString += ": " + My.Resources.L_oggetto_non_è_approvato
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -172
                        ReturnValue = UpdateResult.THE_OBJECT_HAS_BEEN_ADDED_TO_THE_PENDING_APPROVAL_LIST
                        LogString += ": " + My.Resources.L_oggetto_è_stato_aggiunto_alla_lista_degli_oggetti_in_attesa_di_approvazione
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -175
                        ReturnValue = UpdateResult.THE_CONNECTOR_REQUIRES_CLIENT_PRE_APPROVATION_BUT_THE_CLIENT_DID_NOT_SUPPLY_A_UNIQUE_GUID_FOR_THE_UPDATE_PROCESS
                        LogString += ": " + My.Resources.Il_connettore_richiede_l_approvazione_preventiva_degli_oggetti_ma_l_oggetto_non_ha_fornito_un_GUID_univoco_per_l_aggiornamento
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -177
                        ReturnValue = UpdateResult.THE_CONNECTOR_CANNOT_MANAGE_WORKSTATIONS
                        LogString += ": " + My.Resources.Il_connettore_non_può_gestire_oggetti_di_questo_tipo
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' Only the user routine maps -196.
                    Case -196
                        ReturnValue = UpdateResult.MANAGER_NOT_FOUND
                        LogString += ": " + My.Resources.Il_manager_specificato_non_esiste
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -294
                        ReturnValue = UpdateResult.THE_UNIQUENESS_OF_THE_OBJECT_CANNOT_BE_VERIFIED
                        LogString += ": " + My.Resources.L_unicità_dell_oggetto_nel_contesto_di_aggiornamento_non_può_essere_verificata
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -295, -296
                        ReturnValue = UpdateResult.THE_ORGANIZATION_THAT_CONTAINS_THE_OBJECT_IS_READ_ONLY
                        LogString += ": " + My.Resources.L_organizzazione_dell_oggetto_è_di_sola_lettura
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -297, -298
                        ReturnValue = UpdateResult.THE_OBJECT_CANNOT_BE_CREATED_IN_THE_DATABASE_BECAUSE_THE_LIMIT_ORGANIZATION_HAS_NOT_BEEN_SPECIFIED
                        LogString += ": " + My.Resources.L_oggetto_non_può_essere_creato_nel_contesto_di_aggiornamento_perché_l_organizzazione_filtro_non_è_stata_specificata
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    Case -299
                        ReturnValue = UpdateResult.THE_CONNECTOR_IS_NOT_AUTHORIZED_TO_CREATE_NEW_OBJECTS
                        LogString += ": " + My.Resources.Il_connettore_non_è_autorizzato_a_creare_nuovi_oggetti
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                    ' Unknown codes log the number and the stored procedure's description, as in
                    ' the hardware routine.
                    Case Else
                        ReturnValue = UpdateResult.UNEXPECTED_ERROR
                        LogString += ": " + My.Resources.Errore_inatteso +
                                    " (" + CStr(LogiXSP_internal.NumeroErroreProcedura) +
                                    ") " + My.Resources.durante_l_aggiornamento_dell_oggetto + " (" + LogiXSP_internal.DescrizioneErrore + ")]"
                        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
                End Select
            End If
        Else
            LogString = My.Resources.I_metadati_del_connettore_non_sono_disponibili
            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
        End If
        Return ReturnValue
    End Function

    '****************************************************************************************************
    'ExecuteOneWayTask
    '****************************************************************************************************
    <System.Runtime.Remoting.Messaging.OneWay()>
    Public Sub ExecuteOneWayTask(ByVal TaskCodeInteger As Integer)
        ' OneWay, as for ExecuteOneWayUpdate: a remote caller gets no result or exception, and the
        ' outcome shows only in the log and in the task state kept in Metadata.
        Call ExecuteTwoWayTask(TaskCodeInteger)
    End Sub
    ''' <summary>
    ''' Runs one task by code: it converts the integer, stamps the run time, refuses to run when the
    ''' task must run alone and another task is running, otherwise marks the task running,
    ''' dispatches to its RunTask routine and clears the running mark in Finally.
    ''' </summary>
    Public Sub ExecuteTwoWayTask(ByVal TaskCodeInteger As Integer)
        Dim TaskCode As ReadOnlyConfiguration.Task_Code
        Dim IsTaskRunningText As String = ""
        Dim LogString As String = ""
        ' Captured at entry; after the task finishes it is written back to TaskLastRunTime, so the
        ' stored time is the start of the run, not its end.
        Dim LastTaskRunTime As DateTime = Now

        Try
            ' If the conversion throws, the code falls back to TASK_0. An integer outside TASK_0
            ' to TASK_10 matches no Case in the dispatch below, so no RunTask routine runs for it.
            TaskCode = CType(TaskCodeInteger, ReadOnlyConfiguration.Task_Code)
        Catch ex As Exception
            TaskCode = ReadOnlyConfiguration.Task_Code.TASK_0
        End Try

        ' Stamped before the exclusivity check, so a refused request still updates the task's last
        ' run time.
        Me.TaskLastRunTime(TaskCode) = Now
        ' An empty string means no task is running; any other text names the running task and is
        ' placed in the refusal message.
        IsTaskRunningText = Me.IsAnyTaskRunning
        ' And is VB's non-short-circuit operator, so both sides are evaluated; the request is
        ' refused only when this task must run alone and another task is reported running.
        If Me.TASK_MUST_RUN_ALONE(TaskCodeInteger) And IsTaskRunningText <> "" Then
            LogString = My.Resources.Si_è_verificato_un_errore_durante_l_esecuzione_del_task + " " + Me.TASK_DESCRIPTION(TaskCode) +
                        ". " + My.Resources.Un_altro_task_è_in_esecuzione_al_momento + " " + IsTaskRunningText + "."
            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
        Else
            ' Marked running before the dispatch, so IsAnyTaskRunning reports it to any request
            ' that arrives meanwhile.
            Me.IsTaskRunning(TaskCode) = True

            Try
            ' Each code has its own routine. TASK_0 and TASK_1 log and may open a ticket, while
            ' TASK_2 to TASK_10 only log a warning.
            Select Case TaskCode
                Case ReadOnlyConfiguration.Task_Code.TASK_0
                    Call RunTask00(TaskCode)
                Case ReadOnlyConfiguration.Task_Code.TASK_1
                    Call RunTask01(TaskCode)
                Case ReadOnlyConfiguration.Task_Code.TASK_2
                    Call RunTask02(TaskCode)
                Case ReadOnlyConfiguration.Task_Code.TASK_3
                    Call RunTask03(TaskCode)
                Case ReadOnlyConfiguration.Task_Code.TASK_4
                    Call RunTask04(TaskCode)
                Case ReadOnlyConfiguration.Task_Code.TASK_5
                    Call RunTask05(TaskCode)
                Case ReadOnlyConfiguration.Task_Code.TASK_6
                    Call RunTask06(TaskCode)
                Case ReadOnlyConfiguration.Task_Code.TASK_7
                    Call RunTask07(TaskCode)
                Case ReadOnlyConfiguration.Task_Code.TASK_8
                    Call RunTask08(TaskCode)
                Case ReadOnlyConfiguration.Task_Code.TASK_9
                    Call RunTask09(TaskCode)
                Case ReadOnlyConfiguration.Task_Code.TASK_10
                    Call RunTask10(TaskCode)
            End Select

            ' Writes the entry time back. This line is skipped when the task throws, leaving the
            ' stamp made before the check.
            Me.TaskLastRunTime(TaskCode) = LastTaskRunTime
            Finally
            ' Cleared in Finally, so it is reset even when the RunTask routine throws.
            Me.IsTaskRunning(TaskCode) = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Logs start and end of the task and, between them, opens a generic ticket when
    ''' TASK_CREATES_A_TICKET is set for this code.
    ''' </summary>
    Private Sub RunTask00(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Inizio_del_processo_di_esecuzione_del_task + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)

        ' The ticket title and description come from the task's settings in Metadata, and
        ' CreateGenericTaskTicket's Boolean result is not used here.
        If Me.TASK_CREATES_A_TICKET(TaskCode) Then
            Call Me.CreateGenericTaskTicket(TaskCode, Me.TicketProblemTitle(TaskCode), Me.TicketProblemDescription(TaskCode))
        End If

        LogString = My.Resources.Termine_del_processo_di_esecuzione_del_task + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    ''' <summary>
    ''' Same steps as RunTask00, for TASK_1.
    ''' </summary>
    Private Sub RunTask01(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Inizio_del_processo_di_esecuzione_del_task + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)

        If Me.TASK_CREATES_A_TICKET(TaskCode) Then
            Call Me.CreateGenericTaskTicket(TaskCode, Me.TicketProblemTitle(TaskCode), Me.TicketProblemDescription(TaskCode))
        End If

        LogString = My.Resources.Termine_del_processo_di_esecuzione_del_task + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    ''' <summary>
    ''' Writes a single WARNING that the task is not configured, naming it by TASK_DESCRIPTION;
    ''' RunTask03 to RunTask10 do the same.
    ''' </summary>
    Private Sub RunTask02(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Il_task_non_è_configurato + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    Private Sub RunTask03(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Il_task_non_è_configurato + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    Private Sub RunTask04(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Il_task_non_è_configurato + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    Private Sub RunTask05(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Il_task_non_è_configurato + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    Private Sub RunTask06(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Il_task_non_è_configurato + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    Private Sub RunTask07(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Il_task_non_è_configurato + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    Private Sub RunTask08(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Il_task_non_è_configurato + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    Private Sub RunTask09(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Il_task_non_è_configurato + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    ''' <summary>
    ''' Last of the identical warning routines; TASK_10 is the highest code the dispatch handles.
    ''' </summary>
    Private Sub RunTask10(ByVal TaskCode As ReadOnlyConfiguration.Task_Code)
        Dim LogString As String = My.Resources.Il_task_non_è_configurato + " " + Me.TASK_DESCRIPTION(TaskCode)
        LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.WARNING, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
    End Sub

    ''' <summary>
    ''' Opens a ticket whose fields all come from the per-task settings in Metadata except the title
    ''' and description passed in. Returns True only when the stored procedure reports no error;
    ''' missing metadata or an error returns False.
    ''' </summary>
    Private Function CreateGenericTaskTicket(ByVal TaskCode As Integer, ByVal TicketProblemTitle As String,
                                             ByVal TicketProblemDescription As String) As Boolean
        Dim ReturnValue As Boolean
        Dim LogString As String
        ' Empty ShareList and DocumentList elements are sent, so the ticket is created without
        ' related items or documents.
        Dim RelatedElementList As System.Xml.Linq.XElement = New System.Xml.Linq.XElement("ShareList")
        Dim DocumentElementList As System.Xml.Linq.XElement = New System.Xml.Linq.XElement("DocumentList")


        If Metadata_internal IsNot Nothing Then
            ' Every ticket field is read from Metadata by task code. The two empty strings after
            ' TicketSIDPriorità and the DUMMY_DATE, and the three SYSTEM_GUID and empty-string
            ' pairs, are the same fixed arguments CreateDetailedTaskTicket passes.
            Call LogiXSP_internal.SPChiamataCrea_ASYNC(Metadata_internal.LanleRixServerName, Metadata_internal.LanleRixDataBaseName, False, Metadata_internal.TicketSIDOrganizzazione(TaskCode), Metadata_internal.TicketSIDTipoChiamata(TaskCode), Metadata_internal.TicketTipoOggetto(TaskCode), Metadata_internal.TicketSIDOggetto(TaskCode), Metadata_internal.TicketSIDPostazioneContatto(TaskCode), Metadata_internal.TicketAlternativeContactName(TaskCode), Metadata_internal.TicketAlternativeContactPhone(TaskCode), Metadata_internal.TicketAlternativeContactEMail(TaskCode), Metadata_internal.TicketAlternativeContactAddress(TaskCode), Metadata_internal.TicketAlternativeContactNotes(TaskCode), Metadata_internal.TicketSIDTipoProblema1(TaskCode), Metadata_internal.TicketSIDTipoProblema2(TaskCode), Metadata_internal.TicketSIDTipoProblema3(TaskCode), TicketProblemTitle, TicketProblemDescription, Metadata_internal.TicketSIDFornitoreSupporto(TaskCode), Metadata_internal.TicketSIDContratto(TaskCode), Metadata_internal.TicketSIDCopertura(TaskCode), Metadata_internal.TicketSIDPriorità(TaskCode), "", DUMMY_DATE, Metadata_internal.TicketSIDTipoGruppoSupporto1(TaskCode), Metadata_internal.TicketSIDTipoGruppoSupporto2(TaskCode), Metadata_internal.TicketSIDGruppoSupporto(TaskCode), SYSTEM_GUID, "", SYSTEM_GUID, "", SYSTEM_GUID, "", RelatedElementList, DocumentElementList)
            If Not LogiXSP_internal.ErroreProcedura Then
                ReturnValue = True
                ' The ticket code is logged as the reference year and the ticket number joined by
                ' a slash, both read from LogiXSP_internal after the call, in a row written with
                ' WRITE_ALWAYS.
                LogString = My.Resources.Il_ticket_è_stato_creato_correttamente + ". " +
                            My.Resources.Nome_dell_attività + ": " + Me.TASK_DESCRIPTION(TaskCode) + ". " +
                            My.Resources.Codice_del_ticket + ": " + CStr(LogiXSP_internal.AnnoRiferimento) + "/" + CStr(LogiXSP_internal.NumeroChiamata)
                LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_ALWAYS)
            Else
                ' On failure the row includes the task name and the stored procedure's error text,
                ' written with WRITE_IF_REQUESTED.
                LogString = My.Resources.Il_processo_di_creazione_del_ticket_ha_generato_un_errore + ". " +
                            My.Resources.Nome_dell_attività + ": " + Me.TASK_DESCRIPTION(TaskCode) + ". " +
                            My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + LogiXSP_internal.DescrizioneErrore + "."
                LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
            End If
        Else
            LogString = My.Resources.I_metadati_del_connettore_non_sono_disponibili
            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
        End If

        ' ReturnValue is assigned only on success; the other paths return False, the Boolean
        ' default.
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Variant of CreateGenericTaskTicket in which the caller supplies the object type and GUID,
    ''' the contact GUID and the alternative contact details. Organization, call type, problem
    ''' types, supplier, contract, coverage, priority and support groups still come from Metadata by
    ''' task code.
    ''' </summary>
    Private Function CreateDetailedTaskTicket(ByVal TaskCode As Integer, ByVal TipoOggetto As TipoOggettoChiamata,
                                              ByVal SIDOggetto As Guid, ByVal SIDPostazioneContatto As Guid,
                                              ByVal AlternativeContactName As String, ByVal AlternativeContactPhone As String,
                                              ByVal AlternativeContactEMail As String, ByVal AlternativeContactAddress As String,
                                              ByVal AlternativeContactNotes As String,
                                              ByVal TicketProblemTitle As String, ByVal TicketProblemDescription As String) As Boolean
        Dim ReturnValue As Boolean
        Dim LogString As String
        Dim RelatedElementList As System.Xml.Linq.XElement = New System.Xml.Linq.XElement("ShareList")
        Dim DocumentElementList As System.Xml.Linq.XElement = New System.Xml.Linq.XElement("DocumentList")

        If Metadata_internal IsNot Nothing Then
            ' Same argument order as the generic call, with the object and contact positions taken
            ' from this method's parameters.
            Call LogiXSP_internal.SPChiamataCrea_ASYNC(Metadata_internal.LanleRixServerName, Metadata_internal.LanleRixDataBaseName, False, Metadata_internal.TicketSIDOrganizzazione(TaskCode), Metadata_internal.TicketSIDTipoChiamata(TaskCode), TipoOggetto, SIDOggetto, SIDPostazioneContatto, AlternativeContactName, AlternativeContactPhone, AlternativeContactEMail, AlternativeContactAddress, AlternativeContactNotes, Metadata_internal.TicketSIDTipoProblema1(TaskCode), Metadata_internal.TicketSIDTipoProblema2(TaskCode), Metadata_internal.TicketSIDTipoProblema3(TaskCode), TicketProblemTitle, TicketProblemDescription, Metadata_internal.TicketSIDFornitoreSupporto(TaskCode), Metadata_internal.TicketSIDContratto(TaskCode), Metadata_internal.TicketSIDCopertura(TaskCode), Metadata_internal.TicketSIDPriorità(TaskCode), "", DUMMY_DATE, Metadata_internal.TicketSIDTipoGruppoSupporto1(TaskCode), Metadata_internal.TicketSIDTipoGruppoSupporto2(TaskCode), Metadata_internal.TicketSIDGruppoSupporto(TaskCode), SYSTEM_GUID, "", SYSTEM_GUID, "", SYSTEM_GUID, "", RelatedElementList, DocumentElementList)
            If Not LogiXSP_internal.ErroreProcedura Then
                ReturnValue = True
                LogString = My.Resources.Il_ticket_è_stato_creato_correttamente + ". " +
                            My.Resources.Nome_dell_attività + ": " + Me.TASK_DESCRIPTION(TaskCode) + ". " +
                            My.Resources.Codice_del_ticket + ": " + CStr(LogiXSP_internal.AnnoRiferimento) + "/" + CStr(LogiXSP_internal.NumeroChiamata)
                LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.INFO, LogString, EventLogWriteType.WRITE_ALWAYS)
            Else
                LogString = My.Resources.Il_processo_di_creazione_del_ticket_ha_generato_un_errore + ". " +
                            My.Resources.Nome_dell_attività + ": " + Me.TASK_DESCRIPTION(TaskCode) + ". " +
                            My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + LogiXSP_internal.DescrizioneErrore + "."
                LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
            End If
        Else
            LogString = My.Resources.I_metadati_del_connettore_non_sono_disponibili
            LanleRixEventLog_internal.WriteRow(CONNECTOR_GUID, EventLogRowType.CRITICAL, LogString, EventLogWriteType.WRITE_IF_REQUESTED)
        End If

        ' True only when the stored procedure reported no error; otherwise False.
        Return ReturnValue
    End Function

#End Region

#Region "###Inizio sezione delle Proprietà Pubbliche dai Metadati"

    ''' <summary>
    ''' From here on almost every property passes straight through to Metadata_internal with no
    ''' checks or conversions; the only conversions are in the TaskSw properties.
    ''' </summary>
    Public ReadOnly Property CONNECTOR_NAME As String
        Get
            Return Metadata_internal.CONNECTOR_NAME
        End Get
    End Property

    Public ReadOnly Property PRODUCT_VERSION As Version
        Get
            Return Metadata_internal.PRODUCT_VERSION
        End Get
    End Property

    ''' <summary>
    ''' Same flag that the constructor and ExecuteTwoWayUpdate test before touching the database.
    ''' </summary>
    Public ReadOnly Property IsConnectorInstalled As Boolean
        Get
            Return Metadata_internal.ISConnectorInstalled
        End Get
    End Property

    Public ReadOnly Property IsMetadataReadable As Boolean
        Get
            Return Metadata_internal.IsMetadataReadable
        End Get
    End Property

    Public ReadOnly Property IsMetadataWritable As Boolean
        Get
            Return Metadata_internal.IsMetadataWritable
        End Get
    End Property

    ''' <summary>
    ''' Set by ExecuteTwoWayUpdate at the start of each run that finds the connector installed.
    ''' </summary>
    Public ReadOnly Property LastProcessExecutionDateTime As DateTime
        Get
            Return Metadata_internal.LastProcessExecutionDateTime
        End Get
    End Property

    ''' <summary>
    ''' Calls a method on Metadata rather than reading a stored value.
    ''' </summary>
    Public ReadOnly Property IsAdministrator As Boolean
        Get
            Return Metadata_internal.IsAdministrator()
        End Get
    End Property

    ''' <summary>
    ''' Server and database names used by every stored-procedure call and by the constructor's
    ''' version query.
    ''' </summary>
    Public ReadOnly Property LanleRixServerName As String
        Get
            Return Metadata_internal.LanleRixServerName
        End Get
    End Property

    Public ReadOnly Property LanleRixDataBaseName As String
        Get
            Return Metadata_internal.LanleRixDataBaseName
        End Get
    End Property

    ''' <summary>
    ''' Integer setting kept in Metadata; nothing else in this class reads it.
    ''' </summary>
    Public Property LogDeletionDays As Integer
        Get
            Return Metadata_internal.LogDeletionDays
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.LogDeletionDays = value
        End Set
    End Property

    ''' <summary>
    ''' Changes Metadata only. The LanleRixEventLog built in InitializeClass received LoggingType once,
    ''' when it was constructed.
    ''' </summary>
    Public Property LoggingType As LoggingType
        Get
            Return Metadata_internal.LoggingType
        End Get
        Set(ByVal value As LoggingType)
            Metadata_internal.LoggingType = value
        End Set
    End Property

    ''' <summary>
    ''' Integer setting kept in Metadata; nothing else in this class reads it.
    ''' </summary>
    Public Property ApprovalListDeletionMinutes As Integer
        Get
            Return Metadata_internal.ApprovalListDeletionMinutes
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.ApprovalListDeletionMinutes = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Metadata's FilterDomainWorkgroup and passed as the domain filter to both
    ''' create-or-update stored procedures.
    ''' </summary>
    Public Property DomainWorkgroupFilter As String
        Get
            Return Metadata_internal.FilterDomainWorkgroup
        End Get
        Set(ByVal value As String)
            Metadata_internal.FilterDomainWorkgroup = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Metadata's FilterOrganization and passed to both create-or-update stored
    ''' procedures. Its GUID text also appears in the log for result -5.
    ''' </summary>
    Public Property OrganizationFilter As Guid
        Get
            Return Metadata_internal.FilterOrganization
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.FilterOrganization = value
        End Set
    End Property

    ''' <summary>
    ''' Permission passed with the filter organization to both create-or-update stored procedures.
    ''' </summary>
    Public Property CanAddNewObjectsToTheFilterOrganization As Boolean
        Get
            Return Metadata_internal.CanAddNewObjectsToTheFilterOrganization
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.CanAddNewObjectsToTheFilterOrganization = value
        End Set
    End Property

    ''' <summary>
    ''' Limit passed to both create-or-update stored procedures.
    ''' </summary>
    Public Property NewObjectsCreationLimit As Integer
        Get
            Return Metadata_internal.NewObjectsCreationLimit
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.NewObjectsCreationLimit = value
        End Set
    End Property

    ''' <summary>
    ''' Selected hardware uniqueness type, expected among
    ''' HARDWARE_OBJECT_AVAILABLE_UNIQUENESS_TYPES, though the setter does not check it;
    ''' CreateOrUpdateHardwareObject passes it on.
    ''' </summary>
    Public Property HardwareObjectSelectedUniquenessType As HardwareObjectUniquenessType
        Get
            Return Metadata_internal.HardwareObjectSelectedUniquenessType
        End Get
        Set(ByVal value As HardwareObjectUniquenessType)
            Metadata_internal.HardwareObjectSelectedUniquenessType = value
        End Set
    End Property

    ''' <summary>
    ''' Selected workstation uniqueness type, passed on by CreateOrUpdateUserObject; the setter does
    ''' not check it against WORKSTATION_OBJECT_AVAILABLE_UNIQUENESS_TYPES.
    ''' </summary>
    Public Property WorkstationObjectSelectedUniquenessType As WorkstationObjectUniquenessType
        Get
            Return Metadata_internal.WorkstationObjectSelectedUniquenessType
        End Get
        Set(ByVal value As WorkstationObjectUniquenessType)
            Metadata_internal.WorkstationObjectSelectedUniquenessType = value
        End Set
    End Property

    ''' <summary>
    ''' Full-update schedule settings (enabled flag, start time and date, repeat interval, one flag
    ''' per weekday) are stored in Metadata; ExecuteTwoWayUpdate itself only receives the type and
    ''' next time.
    ''' </summary>
    Public Property IsFullUpdateEnabled As Boolean
        Get
            Return Metadata_internal.IsFullUpdateEnabled
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IsFullUpdateEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Time of day kept as a TimeSpan, separate from FullUpdateStartDate.
    ''' </summary>
    Public Property FullUpdateStartTime As TimeSpan
        Get
            Return Metadata_internal.FullUpdateStartTime
        End Get
        Set(ByVal value As TimeSpan)
            Metadata_internal.FullUpdateStartTime = value
        End Set
    End Property

    Public Property FullUpdateStartDate As DateTime
        Get
            Return Metadata_internal.FullUpdateStartDate
        End Get
        Set(ByVal value As DateTime)
            Metadata_internal.FullUpdateStartDate = value
        End Set
    End Property

    ''' <summary>
    ''' Repeat interval as an Integer, stored as given.
    ''' </summary>
    Public Property FullUpdateRepeatEvery As Integer
        Get
            Return Metadata_internal.FullUpdateRepeatEvery
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.FullUpdateRepeatEvery = value
        End Set
    End Property

    ''' <summary>
    ''' Weekday flags: seven Boolean properties, Monday to Sunday, for the full-update schedule.
    ''' </summary>
    Public Property FullUpdateSwMon As Boolean
        Get
            Return Metadata_internal.FullUpdateSwMon
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.FullUpdateSwMon = value
        End Set
    End Property

    Public Property FullUpdateSwTue As Boolean
        Get
            Return Metadata_internal.FullUpdateSwTue
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.FullUpdateSwTue = value
        End Set
    End Property

    Public Property FullUpdateSwWed As Boolean
        Get
            Return Metadata_internal.FullUpdateSwWed
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.FullUpdateSwWed = value
        End Set
    End Property

    Public Property FullUpdateSwThu As Boolean
        Get
            Return Metadata_internal.FullUpdateSwThu
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.FullUpdateSwThu = value
        End Set
    End Property

    Public Property FullUpdateSwFri As Boolean
        Get
            Return Metadata_internal.FullUpdateSwFri
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.FullUpdateSwFri = value
        End Set
    End Property

    Public Property FullUpdateSwSat As Boolean
        Get
            Return Metadata_internal.FullUpdateSwSat
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.FullUpdateSwSat = value
        End Set
    End Property

    Public Property FullUpdateSwSun As Boolean
        Get
            Return Metadata_internal.FullUpdateSwSun
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.FullUpdateSwSun = value
        End Set
    End Property

    ''' <summary>
    ''' The incremental schedule has the same set of settings as the full one, stored separately in
    ''' Metadata.
    ''' </summary>
    Public Property IsIncrementalUpdateEnabled As Boolean
        Get
            Return Metadata_internal.IsIncrementalUpdateEnabled
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IsIncrementalUpdateEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Time of day for the incremental schedule, separate from IncrementalUpdateStartDate.
    ''' </summary>
    Public Property IncrementalUpdateStartTime As TimeSpan
        Get
            Return Metadata_internal.IncrementalUpdateStartTime
        End Get
        Set(ByVal value As TimeSpan)
            Metadata_internal.IncrementalUpdateStartTime = value
        End Set
    End Property

    Public Property IncrementalUpdateStartDate As DateTime
        Get
            Return Metadata_internal.IncrementalUpdateStartDate
        End Get
        Set(ByVal value As DateTime)
            Metadata_internal.IncrementalUpdateStartDate = value
        End Set
    End Property

    Public Property IncrementalUpdateRepeatEvery As Integer
        Get
            Return Metadata_internal.IncrementalUpdateRepeatEvery
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.IncrementalUpdateRepeatEvery = value
        End Set
    End Property

    ''' <summary>
    ''' Weekday flags, Monday to Sunday, for the incremental schedule.
    ''' </summary>
    Public Property IncrementalUpdateSwMon As Boolean
        Get
            Return Metadata_internal.IncrementalUpdateSwMon
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IncrementalUpdateSwMon = value
        End Set
    End Property

    Public Property IncrementalUpdateSwTue As Boolean
        Get
            Return Metadata_internal.IncrementalUpdateSwTue
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IncrementalUpdateSwTue = value
        End Set
    End Property

    Public Property IncrementalUpdateSwWed As Boolean
        Get
            Return Metadata_internal.IncrementalUpdateSwWed
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IncrementalUpdateSwWed = value
        End Set
    End Property

    Public Property IncrementalUpdateSwThu As Boolean
        Get
            Return Metadata_internal.IncrementalUpdateSwThu
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IncrementalUpdateSwThu = value
        End Set
    End Property

    Public Property IncrementalUpdateSwFri As Boolean
        Get
            Return Metadata_internal.IncrementalUpdateSwFri
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IncrementalUpdateSwFri = value
        End Set
    End Property

    Public Property IncrementalUpdateSwSat As Boolean
        Get
            Return Metadata_internal.IncrementalUpdateSwSat
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IncrementalUpdateSwSat = value
        End Set
    End Property

    Public Property IncrementalUpdateSwSun As Boolean
        Get
            Return Metadata_internal.IncrementalUpdateSwSun
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IncrementalUpdateSwSun = value
        End Set
    End Property

    ''' <summary>
    ''' The per-task properties from here take an Integer code and forward it to Metadata's indexed
    ''' members. RunTask routines pass a Task_Code, which widens to Integer.
    ''' </summary>
    Public Property IsTaskEnabled(ByVal TaskCode As Integer) As Boolean
        Get
            Return Metadata_internal.IsTaskEnabled(TaskCode)
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IsTaskEnabled(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Read by ExecuteTwoWayTask with the raw integer it received to decide whether the task must
    ''' run alone.
    ''' </summary>
    Public ReadOnly Property TASK_MUST_RUN_ALONE(ByVal TaskCode As Integer) As Boolean
        Get
            Return Metadata_internal.TASK_MUST_RUN_ALONE(TaskCode)
        End Get
    End Property

    ''' <summary>
    ''' Set True before a task's routine runs and False in the Finally block of ExecuteTwoWayTask.
    ''' </summary>
    Public Property IsTaskRunning(ByVal TaskCode As Integer) As Boolean
        Get
            Return Metadata_internal.IsTaskRunning(TaskCode)
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IsTaskRunning(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns text, not a Boolean: ExecuteTwoWayTask treats an empty string as no task running and
    ''' puts any other text into its refusal message.
    ''' </summary>
    Public ReadOnly Property IsAnyTaskRunning As String
        Get
            Return Metadata_internal.IsAnyTaskRunning
        End Get
    End Property

    ''' <summary>
    ''' Reads Metadata, unlike TASK_IS_SCHEDULABLE above, which reads the configuration through a
    ''' Task_Code.
    ''' </summary>
    Public ReadOnly Property IS_TASK_SCHEDULABLE(ByVal TaskCode As Integer) As Boolean
        Get
            Return Metadata_internal.IS_TASK_SCHEDULABLE(TaskCode)
        End Get
    End Property

    Public Property IsTaskScheduled(ByVal TaskCode As Integer) As Boolean
        Get
            Return Metadata_internal.IsTaskScheduled(TaskCode)
        End Get
        Set(ByVal value As Boolean)
            Metadata_internal.IsTaskScheduled(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Next run time per task, stored as given.
    ''' </summary>
    Public Property TaskNextRunTime(ByVal TaskCode As Integer) As DateTime
        Get
            Return Metadata_internal.TaskNextRunTime(TaskCode)
        End Get
        Set(ByVal value As DateTime)
            Metadata_internal.TaskNextRunTime(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Written twice by ExecuteTwoWayTask: once before the exclusivity check, and again with the
    ''' entry time after a task completes.
    ''' </summary>
    Public Property TaskLastRunTime(ByVal TaskCode As Integer) As DateTime
        Get
            Return Metadata_internal.TaskLastRunTime(TaskCode)
        End Get
        Set(ByVal value As DateTime)
            Metadata_internal.TaskLastRunTime(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Checked by RunTask00 and RunTask01 before they call CreateGenericTaskTicket.
    ''' </summary>
    Public ReadOnly Property TASK_CREATES_A_TICKET(ByVal TaskCode As Integer) As Boolean
        Get
            Return Metadata_internal.TASK_CREATES_A_TICKET(TaskCode)
        End Get
    End Property

    ''' <summary>
    ''' Per-task start time of day, stored as given.
    ''' </summary>
    Public Property TaskStartTime(ByVal TaskCode As Integer) As TimeSpan
        Get
            Return Metadata_internal.TaskStartTime(TaskCode)
        End Get
        Set(ByVal value As TimeSpan)
            Metadata_internal.TaskStartTime(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Per-task repeat interval, stored as given.
    ''' </summary>
    Public Property TaskRepeatEvery(ByVal TaskCode As Integer) As Integer
        Get
            Return Metadata_internal.TaskRepeatEvery(TaskCode)
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.TaskRepeatEvery(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Integer facade over a Boolean weekday flag. CInt(True) is -1 in VB, so the getter returns -1
    ''' or 0, and CBool treats any non-zero value as True, so setting 1 or -1 both store True. The
    ''' six following weekday properties work the same way.
    ''' </summary>
    Public Property TaskSwMon(ByVal TaskCode As Integer) As Integer
        Get
            Return CInt(Metadata_internal.TaskSwMon(TaskCode))
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.TaskSwMon(TaskCode) = CBool(value)
        End Set
    End Property

    Public Property TaskSwTue(ByVal TaskCode As Integer) As Integer
        Get
            Return CInt(Metadata_internal.TaskSwTue(TaskCode))
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.TaskSwTue(TaskCode) = CBool(value)
        End Set
    End Property

    Public Property TaskSwWed(ByVal TaskCode As Integer) As Integer
        Get
            Return CInt(Metadata_internal.TaskSwWed(TaskCode))
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.TaskSwWed(TaskCode) = CBool(value)
        End Set
    End Property

    Public Property TaskSwThu(ByVal TaskCode As Integer) As Integer
        Get
            Return CInt(Metadata_internal.TaskSwThu(TaskCode))
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.TaskSwThu(TaskCode) = CBool(value)
        End Set
    End Property

    Public Property TaskSwFri(ByVal TaskCode As Integer) As Integer
        Get
            Return CInt(Metadata_internal.TaskSwFri(TaskCode))
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.TaskSwFri(TaskCode) = CBool(value)
        End Set
    End Property

    Public Property TaskSwSat(ByVal TaskCode As Integer) As Integer
        Get
            Return CInt(Metadata_internal.TaskSwSat(TaskCode))
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.TaskSwSat(TaskCode) = CBool(value)
        End Set
    End Property

    Public Property TaskSwSun(ByVal TaskCode As Integer) As Integer
        Get
            Return CInt(Metadata_internal.TaskSwSun(TaskCode))
        End Get
        Set(ByVal value As Integer)
            Metadata_internal.TaskSwSun(TaskCode) = CBool(value)
        End Set
    End Property

    ''' <summary>
    ''' The ticket properties from here hold the per-task values that CreateGenericTaskTicket sends
    ''' to the ticket stored procedure.
    ''' </summary>
    Public Property TicketSIDOrganizzazione(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDOrganizzazione(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDOrganizzazione(TaskCode) = value
        End Set
    End Property

    Public Property TicketSIDTipoChiamata(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDTipoChiamata(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDTipoChiamata(TaskCode) = value
        End Set
    End Property

    Public Property TicketSIDTipoProblema1(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDTipoProblema1(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDTipoProblema1(TaskCode) = value
        End Set
    End Property

    Public Property TicketSIDTipoProblema2(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDTipoProblema2(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDTipoProblema2(TaskCode) = value
        End Set
    End Property

    Public Property TicketSIDTipoProblema3(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDTipoProblema3(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDTipoProblema3(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Object type for a generic ticket; CreateDetailedTaskTicket takes the type as a parameter
    ''' instead.
    ''' </summary>
    Public Property TicketTipoOggetto(ByVal TaskCode As Integer) As TipoOggettoChiamata
        Get
            Return Metadata_internal.TicketTipoOggetto(TaskCode)
        End Get
        Set(ByVal value As TipoOggettoChiamata)
            Metadata_internal.TicketTipoOggetto(TaskCode) = value
        End Set
    End Property

    Public Property TicketSIDOggetto(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDOggetto(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDOggetto(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Contact type kept per task; neither ticket routine passes it to the stored procedure.
    ''' </summary>
    Public Property TicketTipoPostazioneContatto(ByVal TaskCode As Integer) As TipoContattoChiamata
        Get
            Return Metadata_internal.TicketTipoPostazioneContatto(TaskCode)
        End Get
        Set(ByVal value As TipoContattoChiamata)
            Metadata_internal.TicketTipoPostazioneContatto(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Contact GUID for a generic ticket; CreateDetailedTaskTicket takes it as a parameter.
    ''' </summary>
    Public Property TicketSIDPostazioneContatto(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDPostazioneContatto(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDPostazioneContatto(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Alternative contact details used by the generic ticket; the detailed ticket receives these
    ''' five values as parameters.
    ''' </summary>
    Public Property TicketAlternativeContactName(ByVal TaskCode As Integer) As String
        Get
            Return Metadata_internal.TicketAlternativeContactName(TaskCode)
        End Get
        Set(ByVal value As String)
            Metadata_internal.TicketAlternativeContactName(TaskCode) = value
        End Set
    End Property

    Public Property TicketAlternativeContactPhone(ByVal TaskCode As Integer) As String
        Get
            Return Metadata_internal.TicketAlternativeContactPhone(TaskCode)
        End Get
        Set(ByVal value As String)
            Metadata_internal.TicketAlternativeContactPhone(TaskCode) = value
        End Set
    End Property

    Public Property TicketAlternativeContactEMail(ByVal TaskCode As Integer) As String
        Get
            Return Metadata_internal.TicketAlternativeContactEMail(TaskCode)
        End Get
        Set(ByVal value As String)
            Metadata_internal.TicketAlternativeContactEMail(TaskCode) = value
        End Set
    End Property

    Public Property TicketAlternativeContactAddress(ByVal TaskCode As Integer) As String
        Get
            Return Metadata_internal.TicketAlternativeContactAddress(TaskCode)
        End Get
        Set(ByVal value As String)
            Metadata_internal.TicketAlternativeContactAddress(TaskCode) = value
        End Set
    End Property

    Public Property TicketAlternativeContactNotes(ByVal TaskCode As Integer) As String
        Get
            Return Metadata_internal.TicketAlternativeContactNotes(TaskCode)
        End Get
        Set(ByVal value As String)
            Metadata_internal.TicketAlternativeContactNotes(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Title passed by RunTask00 and RunTask01 as the ticket's problem title.
    ''' </summary>
    Public Property TicketProblemTitle(ByVal TaskCode As Integer) As String
        Get
            Return Metadata_internal.TicketProblemTitle(TaskCode)
        End Get
        Set(ByVal value As String)
            Metadata_internal.TicketProblemTitle(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Description passed by RunTask00 and RunTask01 as the ticket's problem description.
    ''' </summary>
    Public Property TicketProblemDescription(ByVal TaskCode As Integer) As String
        Get
            Return Metadata_internal.TicketProblemDescription(TaskCode)
        End Get
        Set(ByVal value As String)
            Metadata_internal.TicketProblemDescription(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Support group fields are sent by both ticket routines from Metadata, whichever routine
    ''' creates the ticket.
    ''' </summary>
    Public Property TicketSIDTipoGruppoSupporto1(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDTipoGruppoSupporto1(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDTipoGruppoSupporto1(TaskCode) = value
        End Set
    End Property

    Public Property TicketSIDTipoGruppoSupporto2(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDTipoGruppoSupporto2(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDTipoGruppoSupporto2(TaskCode) = value
        End Set
    End Property

    Public Property TicketSIDGruppoSupporto(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDGruppoSupporto(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDGruppoSupporto(TaskCode) = value
        End Set
    End Property

    ''' <summary>
    ''' Supplier, contract, priority and coverage are likewise read from Metadata by both ticket
    ''' routines.
    ''' </summary>
    Public Property TicketSIDFornitoreSupporto(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDFornitoreSupporto(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDFornitoreSupporto(TaskCode) = value
        End Set
    End Property

    Public Property TicketSIDContratto(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDContratto(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDContratto(TaskCode) = value
        End Set
    End Property

    Public Property TicketSIDPriorità(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDPriorità(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDPriorità(TaskCode) = value
        End Set
    End Property

    Public Property TicketSIDCopertura(ByVal TaskCode As Integer) As Guid
        Get
            Return Metadata_internal.TicketSIDCopertura(TaskCode)
        End Get
        Set(ByVal value As Guid)
            Metadata_internal.TicketSIDCopertura(TaskCode) = value
        End Set
    End Property

#End Region

#End Region

#End Region

End Class
