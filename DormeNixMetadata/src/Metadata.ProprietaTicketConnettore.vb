' Keeps per-task ticket settings for a connector in registry-style metadata, one value per setting
' under a subkey named "Tasks\" plus the task's TASK_UNIQUE_KEY. Each getter reads its value and
' converts it to a Guid, an enum or a string. On a failed read or conversion it falls back to a
' fixed default (GUID_NULLO, 0 or ""), and it copies the result into the matching
' ConnectorTasks_internal entry before returning it. Each setter acts only while
' IsMetadataWritable is True. It updates that same cached entry, makes sure the task subkey
' exists, and then writes the value. ConnectorTasks_internal is therefore shared state: a cached
' field is refreshed only when its getter runs or when a setter succeeds.
Imports System.Runtime.CompilerServices
Imports LanleRix.StoredProcedures
Imports System.Security
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Metadata


#Region "Costanti attinenti al connettore Aliseo Full"


    Private Const REGISTRY_VALUE_TaskSwSun As String = "TaskSwSun"

    ''' <summary>
    ''' Each of these names is one value under a task's subkey. The GUID settings are stored as
    ''' strings, TicketTipoOggetto and TicketTipoPostazioneContatto as DWORDs, and the contact and
    ''' problem texts as plain strings.
    ''' </summary>
    Private Const REGISTRY_VALUE_TicketSIDOrganizzazione As String = "TicketSIDOrganizzazione"
    Private Const REGISTRY_VALUE_TicketSIDTipoChiamata As String = "TicketSIDTipoChiamata"
    Private Const REGISTRY_VALUE_TicketSIDTipoProblema1 As String = "TicketSIDTipoProblema1"
    Private Const REGISTRY_VALUE_TicketSIDTipoProblema2 As String = "TicketSIDTipoProblema2"
    Private Const REGISTRY_VALUE_TicketSIDTipoProblema3 As String = "TicketSIDTipoProblema3"
    Private Const REGISTRY_VALUE_TicketTipoOggetto As String = "TicketTipoOggetto"
    Private Const REGISTRY_VALUE_TicketSIDOggetto As String = "TicketSIDOggetto"
    Private Const REGISTRY_VALUE_TicketTipoPostazioneContatto As String = "TicketTipoPostazioneContatto"
    Private Const REGISTRY_VALUE_TicketSIDPostazioneContatto As String = "TicketSIDPostazioneContatto"
    Private Const REGISTRY_VALUE_TicketAlternativeContactName As String = "TicketAlternativeContactName"
    Private Const REGISTRY_VALUE_TicketAlternativeContactPhone As String = "TicketAlternativeContactPhone"
    Private Const REGISTRY_VALUE_TicketAlternativeContactEMail As String = "TicketAlternativeContactEMail"
    Private Const REGISTRY_VALUE_TicketAlternativeContactAddress As String = "TicketAlternativeContactAddress"
    Private Const REGISTRY_VALUE_TicketAlternativeContactNotes As String = "TicketAlternativeContactNotes"
    Private Const REGISTRY_VALUE_TicketProblemTitle As String = "TicketProblemTitle"
    Private Const REGISTRY_VALUE_TicketProblemDescription As String = "TicketProblemDescription"
    Private Const REGISTRY_VALUE_TicketSIDTipoGruppoSupporto1 As String = "TicketSIDTipoGruppoSupporto1"

#End Region

#Region "Property connettore"



    ''' <summary>
    ''' Returns the task's organisation GUID. It falls back to GUID_NULLO in three cases: the
    ''' connector is not installed, ReadMetadataElement returns False, or the stored text cannot be
    ''' parsed as a Guid. The result is always copied into the cached task entry, so every Get also
    ''' refreshes that entry.
    ''' </summary>
    Property TicketSIDOrganizzazione(TaskCode As Integer) As Guid
        Get
            Dim _TicketSIDOrganizzazione As String = ""
            Dim _TicketSIDOrganizzazioneOut As Guid
            ' When ISConnectorInstalled is False, metadata is not read at all. The cache is still
            ' overwritten with GUID_NULLO below, so any GUID cached earlier for this task is
            ' replaced.
            If ISConnectorInstalled Then
                ' TaskCode picks the cached entry, and that entry's TASK_UNIQUE_KEY builds the
                ' relative path "Tasks\<key>". The string that was read is only used when the call
                ' returns True.
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDOrganizzazione, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, _TicketSIDOrganizzazione) Then
                    Try
                        ' New Guid accepts the standard text forms, with or without braces or
                        ' hyphens. Text such as "abc" throws FormatException and an empty string
                        ' throws too; the Catch turns either into GUID_NULLO.
                        _TicketSIDOrganizzazioneOut = New Guid(_TicketSIDOrganizzazione)
                    Catch ex As Exception
                        _TicketSIDOrganizzazioneOut = GUID_NULLO
                    End Try
                Else
                    _TicketSIDOrganizzazioneOut = GUID_NULLO
                End If
            Else
                _TicketSIDOrganizzazioneOut = GUID_NULLO
            End If
            ' This assignment runs on every path, including the fallbacks, so a failed read leaves
            ' GUID_NULLO in the cache rather than the previous value.
            ConnectorTasks_internal(TaskCode).TicketSIDOrganizzazione = _TicketSIDOrganizzazioneOut
            Return _TicketSIDOrganizzazioneOut

        End Get
        Set(value As Guid)

            ' If metadata is not writable, the setter does nothing: neither the cache nor the
            ' stored value changes, and no error reaches the caller. A later Get returns whatever
            ' is still stored.
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDOrganizzazione = value
                ' The subkey is ensured before the write so that the target path "Tasks\<key>" is
                ' in place even for a task that has never been saved.
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                ' The Guid is written with RegistryValueKind.String. The getter turns it back into
                ' a Guid with New Guid, so a round trip gives the same value.
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDOrganizzazione, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same read, parse, fallback and cache steps as TicketSIDOrganizzazione, for the call-type
    ''' GUID. An unparsable or missing value gives GUID_NULLO.
    ''' </summary>
    Property TicketSIDTipoChiamata(TaskCode As Integer) As Guid
        Get
            Dim _TicketSIDTipoChiamata As String = ""
            Dim _TicketSIDTipoChiamataOut As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDTipoChiamata, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, _TicketSIDTipoChiamata) Then
                    Try
                        _TicketSIDTipoChiamataOut = New Guid(_TicketSIDTipoChiamata)
                    Catch ex As Exception
                        _TicketSIDTipoChiamataOut = GUID_NULLO
                    End Try
                Else
                    _TicketSIDTipoChiamataOut = GUID_NULLO
                End If
            Else
                _TicketSIDTipoChiamataOut = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDTipoChiamata = _TicketSIDTipoChiamataOut
            Return _TicketSIDTipoChiamataOut

        End Get
        Set(value As Guid)

            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDTipoChiamata = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDTipoChiamata, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' First of three problem-type GUIDs. Each one has its own value name and its own cached field,
    ''' but the same fallback to GUID_NULLO.
    ''' </summary>
    Property TicketSIDTipoProblema1(TaskCode As Integer) As Guid
        Get
            Dim _TicketSIDTipoProblema1 As String = ""
            Dim _TicketSIDTipoProblema1Out As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDTipoProblema1, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, _TicketSIDTipoProblema1) Then
                    Try
                        _TicketSIDTipoProblema1Out = New Guid(_TicketSIDTipoProblema1)
                    Catch ex As Exception
                        _TicketSIDTipoProblema1Out = GUID_NULLO
                    End Try
                Else
                    _TicketSIDTipoProblema1Out = GUID_NULLO
                End If
            Else
                _TicketSIDTipoProblema1Out = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDTipoProblema1 = _TicketSIDTipoProblema1Out
            Return _TicketSIDTipoProblema1Out

        End Get
        Set(value As Guid)

            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDTipoProblema1 = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDTipoProblema1, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Second problem-type GUID, handled exactly like TicketSIDTipoProblema1.
    ''' </summary>
    Property TicketSIDTipoProblema2(TaskCode As Integer) As Guid
        Get
            Dim _TicketSIDTipoProblema2 As String = ""
            Dim _TicketSIDTipoProblema2Out As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDTipoProblema2, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, _TicketSIDTipoProblema2) Then
                    Try
                        _TicketSIDTipoProblema2Out = New Guid(_TicketSIDTipoProblema2)
                    Catch ex As Exception
                        _TicketSIDTipoProblema2Out = GUID_NULLO
                    End Try
                Else
                    _TicketSIDTipoProblema2Out = GUID_NULLO
                End If
            Else
                _TicketSIDTipoProblema2Out = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDTipoProblema2 = _TicketSIDTipoProblema2Out
            Return _TicketSIDTipoProblema2Out

        End Get
        Set(value As Guid)

            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDTipoProblema2 = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDTipoProblema2, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Third problem-type GUID, handled exactly like TicketSIDTipoProblema1.
    ''' </summary>
    Property TicketSIDTipoProblema3(TaskCode As Integer) As Guid
        Get
            Dim _TicketSIDTipoProblema3 As String = ""
            Dim _TicketSIDTipoProblema3Out As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDTipoProblema3, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, _TicketSIDTipoProblema3) Then
                    Try
                        _TicketSIDTipoProblema3Out = New Guid(_TicketSIDTipoProblema3)
                    Catch ex As Exception
                        _TicketSIDTipoProblema3Out = GUID_NULLO
                    End Try
                Else
                    _TicketSIDTipoProblema3Out = GUID_NULLO
                End If
            Else
                _TicketSIDTipoProblema3Out = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDTipoProblema3 = _TicketSIDTipoProblema3Out
            Return _TicketSIDTipoProblema3Out

        End Get
        Set(value As Guid)

            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDTipoProblema3 = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDTipoProblema3, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The stored value is an integer that is narrowed to Byte and then cast to
    ''' TipoOggettoChiamata. A missing value or an uninstalled connector gives 0, and so does any
    ''' integer outside the Byte range.
    ''' </summary>
    Property TicketTipoOggetto(TaskCode As Integer) As TipoOggettoChiamata
        Get
            Dim _TicketTipoOggetto As Integer
            ' Creating an enum with As New gives its zero value; every path below overwrites it.
            Dim _TicketTipoOggettoOut As New TipoOggettoChiamata
            If ISConnectorInstalled Then
                ' The empty Then branch keeps the integer the read produced. Only the failure
                ' paths force 0.
                If ReadMetadataElement(REGISTRY_VALUE_TicketTipoOggetto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, _TicketTipoOggetto) Then
                Else
                    _TicketTipoOggetto = 0
                End If
            Else
                _TicketTipoOggetto = 0
            End If
            Try
                ' CByte throws OverflowException for values outside 0 to 255, so a stored 300 or
                ' -1 ends in the Catch and becomes 0. A value in range converts even if it matches
                ' no declared member, because CType to an enum does not check membership: a stored
                ' 9 comes back as 9.
                _TicketTipoOggettoOut = CType(CByte(_TicketTipoOggetto), TipoOggettoChiamata)
            Catch ex As Exception
                _TicketTipoOggettoOut = CType(CByte(0), TipoOggettoChiamata)
            End Try
            ' As with the GUID getters, the converted value is cached on every path before it is
            ' returned.
            ConnectorTasks_internal(TaskCode).TicketTipoOggetto = _TicketTipoOggettoOut
            Return _TicketTipoOggettoOut
        End Get

        Set(value As TipoOggettoChiamata)
            ' The setter stores the enum in the cache first and then writes it, only while
            ' metadata is writable.
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketTipoOggetto = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                ' The integer written is read back from the cache entry just set, so it equals
                ' value. It is stored as a DWORD, which matches the integer type the getter reads.
                WriteMetadataElement(REGISTRY_VALUE_TicketTipoOggetto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, CInt(ConnectorTasks_internal(TaskCode).TicketTipoOggetto), RegistryValueKind.DWord)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same GUID pattern as TicketSIDOrganizzazione, for the GUID of the object the ticket refers
    ''' to.
    ''' </summary>
    Property TicketSIDOggetto(TaskCode As Integer) As Guid
        Get
            Dim _TicketSIDOggetto As String = ""
            Dim _TicketSIDOggettoOut As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDOggetto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, _TicketSIDOggetto) Then
                    Try
                        _TicketSIDOggettoOut = New Guid(_TicketSIDOggetto)
                    Catch ex As Exception
                        _TicketSIDOggettoOut = GUID_NULLO
                    End Try
                Else
                    _TicketSIDOggettoOut = GUID_NULLO
                End If
            Else
                _TicketSIDOggettoOut = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDOggetto = _TicketSIDOggettoOut
            Return _TicketSIDOggettoOut

        End Get
        Set(value As Guid)

            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDOggetto = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDOggetto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same integer-to-Byte-to-enum steps as TicketTipoOggetto, for TipoContattoChiamata. Missing,
    ''' uninstalled or out-of-range values all give 0.
    ''' </summary>
    Property TicketTipoPostazioneContatto(TaskCode As Integer) As TipoContattoChiamata
        Get
            Dim _TicketTipoPostazioneContatto As Integer
            Dim _TicketTipoPostazioneContattoOut As New TipoContattoChiamata
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketTipoPostazioneContatto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, _TicketTipoPostazioneContatto) Then
                Else
                    _TicketTipoPostazioneContatto = 0
                End If
            Else
                _TicketTipoPostazioneContatto = 0
            End If
            Try
                ' The same 0 to 255 window applies: a stored 256 falls into the Catch and becomes
                ' 0.
                _TicketTipoPostazioneContattoOut = CType(CByte(_TicketTipoPostazioneContatto), TipoContattoChiamata)
            Catch ex As Exception
                _TicketTipoPostazioneContattoOut = CType(CByte(0), TipoContattoChiamata)
            End Try
            ConnectorTasks_internal(TaskCode).TicketTipoPostazioneContatto = _TicketTipoPostazioneContattoOut
            Return _TicketTipoPostazioneContattoOut
        End Get

        Set(value As TipoContattoChiamata)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketTipoPostazioneContatto = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                ' Written as a DWORD from the freshly cached value, in the same way as
                ' TicketTipoOggetto.
                WriteMetadataElement(REGISTRY_VALUE_TicketTipoPostazioneContatto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, CInt(ConnectorTasks_internal(TaskCode).TicketTipoPostazioneContatto), RegistryValueKind.DWord)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same GUID pattern as TicketSIDOrganizzazione, for the contact location's GUID.
    ''' </summary>
    Property TicketSIDPostazioneContatto(TaskCode As Integer) As Guid
        Get
            Dim _TicketSIDPostazioneContatto As String = ""
            Dim _TicketSIDPostazioneContattoOut As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDPostazioneContatto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, _TicketSIDPostazioneContatto) Then
                    Try
                        _TicketSIDPostazioneContattoOut = New Guid(_TicketSIDPostazioneContatto)
                    Catch ex As Exception
                        _TicketSIDPostazioneContattoOut = GUID_NULLO
                    End Try
                Else
                    _TicketSIDPostazioneContattoOut = GUID_NULLO
                End If
            Else
                _TicketSIDPostazioneContattoOut = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDPostazioneContatto = _TicketSIDPostazioneContattoOut
            Return _TicketSIDPostazioneContattoOut

        End Get
        Set(value As Guid)

            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDPostazioneContatto = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDPostazioneContatto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property


    ''' <summary>
    ''' The index here is named Ticket, but it is used exactly like TaskCode elsewhere: it selects
    ''' the ConnectorTasks_internal entry and its subkey. The getter returns the cached field, not
    ''' the local variable, after filling and normalising that field.
    ''' </summary>
    Property TicketAlternativeContactName(Ticket As Integer) As String
        Get
            Dim _ContactName As String
            If ISConnectorInstalled Then
                ' _ContactName has no initializer. It is copied to the cache only when the read
                ' succeeds, so the False branch never touches it.
                If ReadMetadataElement(REGISTRY_VALUE_TicketAlternativeContactName, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, _ContactName) Then
                    ConnectorTasks_internal(Ticket).TicketAlternativeContactName = _ContactName
                Else
                    ConnectorTasks_internal(Ticket).TicketAlternativeContactName = ""
                End If
            Else
                ConnectorTasks_internal(Ticket).TicketAlternativeContactName = ""
            End If

            ' If a successful read leaves Nothing in the cache, it is replaced by "" here. Callers
            ' of this getter therefore never receive Nothing, whichever path ran.
            If ConnectorTasks_internal(Ticket).TicketAlternativeContactName Is Nothing Then
                ConnectorTasks_internal(Ticket).TicketAlternativeContactName = ""
            End If
            Return ConnectorTasks_internal(Ticket).TicketAlternativeContactName

        End Get

        Set(value As String)
            ' The value is cached and written exactly as given, with no Nothing check. Any Nothing
            ' is normalised only on the way out, by the getter.
            If IsMetadataWritable Then
                ConnectorTasks_internal(Ticket).TicketAlternativeContactName = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketAlternativeContactName, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same read, cache and Nothing-to-"" steps as TicketAlternativeContactName, for the phone
    ''' value.
    ''' </summary>
    Property TicketAlternativeContactPhone(Ticket As Integer) As String
        Get
            Dim _Phone As String
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketAlternativeContactPhone, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, _Phone) Then
                    ConnectorTasks_internal(Ticket).TicketAlternativeContactPhone = _Phone
                Else
                    ConnectorTasks_internal(Ticket).TicketAlternativeContactPhone = ""
                End If
            Else
                ConnectorTasks_internal(Ticket).TicketAlternativeContactPhone = ""
            End If
            ' Normalises a Nothing from a successful read to "", as in the contact name getter.
            If ConnectorTasks_internal(Ticket).TicketAlternativeContactPhone Is Nothing Then
                ConnectorTasks_internal(Ticket).TicketAlternativeContactPhone = ""
            End If
            Return ConnectorTasks_internal(Ticket).TicketAlternativeContactPhone

        End Get

        Set(value As String)
            If IsMetadataWritable Then
                ConnectorTasks_internal(Ticket).TicketAlternativeContactPhone = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketAlternativeContactPhone, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same read, cache and Nothing-to-"" steps as TicketAlternativeContactName, for the e-mail
    ''' value.
    ''' </summary>
    Property TicketAlternativeContactEMail(Ticket As Integer) As String
        Get
            Dim _EMail As String
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketAlternativeContactEMail, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, _EMail) Then
                    ConnectorTasks_internal(Ticket).TicketAlternativeContactEMail = _EMail
                Else
                    ConnectorTasks_internal(Ticket).TicketAlternativeContactEMail = ""
                End If
            Else
                ConnectorTasks_internal(Ticket).TicketAlternativeContactEMail = ""
            End If
            If ConnectorTasks_internal(Ticket).TicketAlternativeContactEMail Is Nothing Then
                ConnectorTasks_internal(Ticket).TicketAlternativeContactEMail = ""
            End If
            Return ConnectorTasks_internal(Ticket).TicketAlternativeContactEMail

        End Get

        Set(value As String)
            If IsMetadataWritable Then
                ConnectorTasks_internal(Ticket).TicketAlternativeContactEMail = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketAlternativeContactEMail, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same read, cache and Nothing-to-"" steps as TicketAlternativeContactName, for the address
    ''' value.
    ''' </summary>
    Property TicketAlternativeContactAddress(Ticket As Integer) As String
        Get
            Dim _Address As String
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketAlternativeContactAddress, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, _Address) Then
                    ConnectorTasks_internal(Ticket).TicketAlternativeContactAddress = _Address
                Else
                    ConnectorTasks_internal(Ticket).TicketAlternativeContactAddress = ""
                End If
            Else
                ConnectorTasks_internal(Ticket).TicketAlternativeContactAddress = ""
            End If
            If ConnectorTasks_internal(Ticket).TicketAlternativeContactAddress Is Nothing Then
                ConnectorTasks_internal(Ticket).TicketAlternativeContactAddress = ""
            End If
            Return ConnectorTasks_internal(Ticket).TicketAlternativeContactAddress

        End Get

        Set(value As String)
            If IsMetadataWritable Then
                ConnectorTasks_internal(Ticket).TicketAlternativeContactAddress = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketAlternativeContactAddress, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same read, cache and Nothing-to-"" steps as TicketAlternativeContactName, for the notes
    ''' value.
    ''' </summary>
    Property TicketAlternativeContactNotes(Ticket As Integer) As String
        Get
            Dim _Notes As String
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketAlternativeContactNotes, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, _Notes) Then
                    ConnectorTasks_internal(Ticket).TicketAlternativeContactNotes = _Notes
                Else
                    ConnectorTasks_internal(Ticket).TicketAlternativeContactNotes = ""
                End If
            Else
                ConnectorTasks_internal(Ticket).TicketAlternativeContactNotes = ""
            End If
            If ConnectorTasks_internal(Ticket).TicketAlternativeContactNotes Is Nothing Then
                ConnectorTasks_internal(Ticket).TicketAlternativeContactNotes = ""
            End If
            Return ConnectorTasks_internal(Ticket).TicketAlternativeContactNotes

        End Get

        Set(value As String)
            If IsMetadataWritable Then
                ConnectorTasks_internal(Ticket).TicketAlternativeContactNotes = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketAlternativeContactNotes, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' As with the contact fields, the default here is the empty string, but a successful read
    ''' is cached and returned without a Nothing check.
    ''' </summary>
    Property TicketProblemTitle(Ticket As Integer) As String
        Get
            ' The local variable is only copied to the cache when ReadMetadataElement returns
            ' True; on the other paths the cache is set to "" directly.
            Dim _Title As String
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketProblemTitle, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, _Title) Then
                    ConnectorTasks_internal(Ticket).TicketProblemTitle = _Title
                Else
                    ' A missing title or an uninstalled connector makes the getter return "", so
                    ' a caller that tests for "" sees the value as absent.
                    ConnectorTasks_internal(Ticket).TicketProblemTitle = ""
                End If
            Else
                ConnectorTasks_internal(Ticket).TicketProblemTitle = ""
            End If

            Return ConnectorTasks_internal(Ticket).TicketProblemTitle

        End Get

        Set(value As String)
            ' As in every setter here, the cache is changed only when IsMetadataWritable is True,
            ' and it is changed before the subkey check and the write.
            If IsMetadataWritable Then
                ConnectorTasks_internal(Ticket).TicketProblemTitle = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketProblemTitle, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same default rules as TicketProblemTitle: "" when missing, and no Nothing check after a
    ''' successful read.
    ''' </summary>
    Property TicketProblemDescription(Ticket As Integer) As String
        Get
            ' The local variable is only copied to the cache when ReadMetadataElement returns
            ' True; on the other paths the cache is set to "" directly.
            Dim _Description As String
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketProblemDescription, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, _Description) Then
                    ConnectorTasks_internal(Ticket).TicketProblemDescription = _Description
                Else
                    ' A missing description or an uninstalled connector gives "".
                    ConnectorTasks_internal(Ticket).TicketProblemDescription = ""
                End If
            Else
                ConnectorTasks_internal(Ticket).TicketProblemDescription = ""
            End If

            Return ConnectorTasks_internal(Ticket).TicketProblemDescription

        End Get

        Set(value As String)
            ' The value is cached and written as given. The getter then returns whatever the read
            ' produces, with no Nothing check.
            If IsMetadataWritable Then
                ConnectorTasks_internal(Ticket).TicketProblemDescription = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketProblemDescription, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same GUID pattern as TicketSIDOrganizzazione, for the first support-group GUID. The stored
    ''' text is parsed with New Guid, and a missing value, a parse failure or an uninstalled
    ''' connector gives GUID_NULLO.
    ''' </summary>
    Property TicketSIDTipoGruppoSupporto1(TaskCode As Integer) As Guid
        Get
            Dim _TicketSIDTipoGruppoSupporto1 As String = ""
            Dim _TicketSIDTipoGruppoSupporto1Out As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDTipoGruppoSupporto1, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, _TicketSIDTipoGruppoSupporto1) Then
                    Try
                        _TicketSIDTipoGruppoSupporto1Out = New Guid(_TicketSIDTipoGruppoSupporto1)
                    Catch ex As Exception
                        _TicketSIDTipoGruppoSupporto1Out = GUID_NULLO
                    End Try
                Else
                    _TicketSIDTipoGruppoSupporto1Out = GUID_NULLO
                End If
            Else
                _TicketSIDTipoGruppoSupporto1Out = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDTipoGruppoSupporto1 = _TicketSIDTipoGruppoSupporto1Out
            Return _TicketSIDTipoGruppoSupporto1Out

        End Get
        Set(value As Guid)

            ' This write is silently skipped when metadata is not writable; otherwise the cache,
            ' the subkey and the stored string are updated in that order.
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDTipoGruppoSupporto1 = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDTipoGruppoSupporto1, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property


#End Region


End Class
