' Describes one connector as public ReadOnly fields: identity and service name, minimum database
' version and configuration, culture and language lists, update capabilities, folder, site and
' network layout, uniqueness types, client preapproval settings, and per-task and per-ticket
' options laid out as groups suffixed 0 to 10. ReadOnly fields can be assigned only in their
' declaration or in a constructor of this class, so callers can read them but not reassign them.
' Fields without an initializer hold their type's default (Nothing, False or 0) until a
' constructor sets them. The nested Task_Code enumeration numbers tasks 0 to 10, the same range as
' the suffixes.
Imports LanleRix.StoredProcedures
''' <summary>
''' Configurazione di un connettore
''' </summary>
''' <remarks></remarks>
Public Class ReadOnlyConfiguration

    Public ReadOnly CONNECTOR_TYPE As ConnectorType
    Public ReadOnly CONNECTOR_GUID As Guid
    Public ReadOnly SERVICE_NAME As String
    Public ReadOnly BETA As Boolean
    Public ReadOnly PREFERRED_TCP_PORT As Integer
    Public ReadOnly HAS_SPECIFIC_CUSTOMIZATION As Boolean
    Public ReadOnly MANUFACTURER_SITE As String
    Public ReadOnly MANUFACTURER_SITE_SHOW_AS As String
    ''' <summary>
    ''' The only scalar field with an initializer: it starts as version 0.0.0 rather than Nothing,
    ''' so it can be read and compared without a null check even if no constructor changes it.
    ''' </summary>
    Public ReadOnly MINIMUM_DB_VERSION As Version = New Version(0, 0, 0)
    Public ReadOnly MINIMUM_DB_CONFIGURATION As ConfigurazioneLanleRix
    Public ReadOnly MINIMUM_DB_CONFIGURATION_IS_MANDATORY As Boolean
    Public ReadOnly IS_GLOBALIZED As Boolean
    ''' <summary>
    ''' Unlike the uniqueness-type and task arrays below, these arrays have no initializer, so they
    ''' are Nothing until a constructor assigns them and need a null check before use.
    ''' </summary>
    Public ReadOnly AVAILABLE_CULTURES() As String
    Public ReadOnly AVAILABLE_LANGUAGES() As String
    Public ReadOnly CAN_UPDATE_COMPLETELY As Boolean
    Public ReadOnly CAN_UPDATE_INCREMENTALLY As Boolean
    Public ReadOnly CAN_UPDATE_HARDWARE_OBJECTS As Boolean
    Public ReadOnly CAN_UPDATE_WORKSTATION_OBJECTS As Boolean
    Public ReadOnly CONNECTOR_IMAGE As ConnectorImage


    ''' <summary>
    ''' Flag and count are separate fields; nothing in this class keeps NUMBER_OF_FOLDERS at zero
    ''' when HAS_FOLDERS is False, so a reader must check both.
    ''' </summary>
    Public ReadOnly HAS_FOLDERS As Boolean
    Public ReadOnly NUMBER_OF_FOLDERS As Integer

    Public ReadOnly HAS_SITES As Boolean

    ''' <summary>
    ''' Same flag-and-count layout as HAS_FOLDERS, repeated for folders, IPv4 networks and IPv6
    ''' networks within a site.
    ''' </summary>
    Public ReadOnly SITE_HAS_FOLDERS As Boolean
    Public ReadOnly NUMBER_OF_FOLDERS_IN_SITE As Integer

    Public ReadOnly SITE_HAS_IPv4_NETWORKS As Boolean
    Public ReadOnly NUMBER_OF_IPv4_NETWORKS_IN_SITE As Integer

    Public ReadOnly SITE_HAS_IPv6_NETWORKS As Boolean
    Public ReadOnly NUMBER_OF_IPv6_NETWORKS_IN_SITE As Integer


    ''' <summary>
    ''' Initialized to empty arrays rather than Nothing, so Length and For Each work even if no
    ''' constructor assigns them; ReadOnly fixes the array reference but not its elements.
    ''' </summary>
    Public ReadOnly HARDWARE_OBJECT_AVAILABLE_UNIQUENESS_TYPES() As HardwareObjectUniquenessType = {}
    Public ReadOnly WORKSTATION_OBJECT_AVAILABLE_UNIQUENESS_TYPES() As WorkstationObjectUniquenessType = {}

    Public ReadOnly CAN_MANAGE_REQUIRE_CLIENTS_PREAPPROVATION As Boolean
    Public ReadOnly PREFERRED_VALUE_FOR_REQUIRES_CLIENTS_PREAPPROVATION As Boolean

    ''' <summary>
    ''' Integer count kept apart from the numbered task groups below; this class does not check it
    ''' against the eleven slots, 0 to 10.
    ''' </summary>
    Public ReadOnly NUMBER_OF_TASKS As Integer

    ''' <summary>
    ''' Each task property is stored as eleven separate fields, one per suffix 0 to 10, rather than
    ''' as an array, so code reading task n must pick the field by name, for example
    ''' TASK_UNIQUE_KEY_3 together with TASK_DESCRIPTION_3.
    ''' </summary>
    Public ReadOnly TASK_UNIQUE_KEY_0 As String
    Public ReadOnly TASK_UNIQUE_KEY_1 As String
    Public ReadOnly TASK_UNIQUE_KEY_2 As String
    Public ReadOnly TASK_UNIQUE_KEY_3 As String
    Public ReadOnly TASK_UNIQUE_KEY_4 As String
    Public ReadOnly TASK_UNIQUE_KEY_5 As String
    Public ReadOnly TASK_UNIQUE_KEY_6 As String
    Public ReadOnly TASK_UNIQUE_KEY_7 As String
    Public ReadOnly TASK_UNIQUE_KEY_8 As String
    Public ReadOnly TASK_UNIQUE_KEY_9 As String
    Public ReadOnly TASK_UNIQUE_KEY_10 As String

    Public ReadOnly TASK_DESCRIPTION_0 As String
    Public ReadOnly TASK_DESCRIPTION_1 As String
    Public ReadOnly TASK_DESCRIPTION_2 As String
    Public ReadOnly TASK_DESCRIPTION_3 As String
    Public ReadOnly TASK_DESCRIPTION_4 As String
    Public ReadOnly TASK_DESCRIPTION_5 As String
    Public ReadOnly TASK_DESCRIPTION_6 As String
    Public ReadOnly TASK_DESCRIPTION_7 As String
    Public ReadOnly TASK_DESCRIPTION_8 As String
    Public ReadOnly TASK_DESCRIPTION_9 As String
    Public ReadOnly TASK_DESCRIPTION_10 As String

    ''' <summary>
    ''' Like every Boolean group below, a slot no constructor sets reads as False.
    ''' </summary>
    Public ReadOnly TASK_MUST_RUN_ALONE_0 As Boolean
    Public ReadOnly TASK_MUST_RUN_ALONE_1 As Boolean
    Public ReadOnly TASK_MUST_RUN_ALONE_2 As Boolean
    Public ReadOnly TASK_MUST_RUN_ALONE_3 As Boolean
    Public ReadOnly TASK_MUST_RUN_ALONE_4 As Boolean
    Public ReadOnly TASK_MUST_RUN_ALONE_5 As Boolean
    Public ReadOnly TASK_MUST_RUN_ALONE_6 As Boolean
    Public ReadOnly TASK_MUST_RUN_ALONE_7 As Boolean
    Public ReadOnly TASK_MUST_RUN_ALONE_8 As Boolean
    Public ReadOnly TASK_MUST_RUN_ALONE_9 As Boolean
    Public ReadOnly TASK_MUST_RUN_ALONE_10 As Boolean

    Public ReadOnly TASK_IS_SCHEDULABLE_0 As Boolean
    Public ReadOnly TASK_IS_SCHEDULABLE_1 As Boolean
    Public ReadOnly TASK_IS_SCHEDULABLE_2 As Boolean
    Public ReadOnly TASK_IS_SCHEDULABLE_3 As Boolean
    Public ReadOnly TASK_IS_SCHEDULABLE_4 As Boolean
    Public ReadOnly TASK_IS_SCHEDULABLE_5 As Boolean
    Public ReadOnly TASK_IS_SCHEDULABLE_6 As Boolean
    Public ReadOnly TASK_IS_SCHEDULABLE_7 As Boolean
    Public ReadOnly TASK_IS_SCHEDULABLE_8 As Boolean
    Public ReadOnly TASK_IS_SCHEDULABLE_9 As Boolean
    Public ReadOnly TASK_IS_SCHEDULABLE_10 As Boolean

    ''' <summary>
    ''' The TICKET_ groups that follow use the same 0 to 10 suffixes as the TASK_ groups.
    ''' </summary>
    Public ReadOnly TASK_CREATES_A_TICKET_0 As Boolean
    Public ReadOnly TASK_CREATES_A_TICKET_1 As Boolean
    Public ReadOnly TASK_CREATES_A_TICKET_2 As Boolean
    Public ReadOnly TASK_CREATES_A_TICKET_3 As Boolean
    Public ReadOnly TASK_CREATES_A_TICKET_4 As Boolean
    Public ReadOnly TASK_CREATES_A_TICKET_5 As Boolean
    Public ReadOnly TASK_CREATES_A_TICKET_6 As Boolean
    Public ReadOnly TASK_CREATES_A_TICKET_7 As Boolean
    Public ReadOnly TASK_CREATES_A_TICKET_8 As Boolean
    Public ReadOnly TASK_CREATES_A_TICKET_9 As Boolean
    Public ReadOnly TASK_CREATES_A_TICKET_10 As Boolean

    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_0 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_1 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_2 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_3 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_4 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_5 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_6 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_7 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_8 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_9 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_TITLE_10 As Boolean

    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_0 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_1 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_2 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_3 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_4 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_5 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_6 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_7 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_8 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_9 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_DESCRIPTION_10 As Boolean

    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_0 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_1 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_2 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_3 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_4 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_5 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_6 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_7 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_8 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_9 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_OBJECT_10 As Boolean

    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_0 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_1 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_2 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_3 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_4 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_5 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_6 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_7 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_8 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_9 As Boolean
    Public ReadOnly TICKET_HAS_CUSTOMIZABLE_CONTACT_10 As Boolean


    ''' <summary>
    ''' Starts as an empty array rather than Nothing; this class does not fill it from the numbered
    ''' task fields above.
    ''' </summary>
    Public ReadOnly CONNECTOR_TASKS() As OpenConnectorTask = {}

#Region "Enumerations"
    ''' <summary>
    ''' Each value equals its numeric suffix, 0 through 10, so a Task_Code converted to Integer
    ''' gives the same number the TASK_ and TICKET_ fields use as suffix.
    ''' </summary>
    Public Enum Task_Code
        TASK_0 = 0
        TASK_1 = 1
        TASK_2 = 2
        TASK_3 = 3
        TASK_4 = 4
        TASK_5 = 5
        TASK_6 = 6
        TASK_7 = 7
        TASK_8 = 8
        TASK_9 = 9
        TASK_10 = 10
    End Enum

#End Region


End Class
