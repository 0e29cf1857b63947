' Exposes stored configuration and session settings as properties that call ReadMetadataElement on
' every get, passing a value name and an empty second argument. When the read succeeds, the value
' it fills in goes into a backing field; when it fails, the getter uses either the field's last
' value or a fixed default. Setters update the backing field and then call WriteMetadataElement
' with a Microsoft.Win32 RegistryValueKind. The selected uniqueness types are checked against
' lists read from the available-types values. Connector settings fall back to defaults unless
' ISConnectorInstalled is true, and their setters do nothing unless IsMetadataWritable is true.
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures

Partial Public Class Metadata

#Region "Proprietà generiche di sola lettura"

    ''' <summary>
    ''' Re-reads the flag on every access. A failed read leaves CanUpdateHardwareObjects_internal
    ''' untouched, so the getter returns the last value read successfully, or the field's initial
    ''' value if no read has succeeded.
    ''' </summary>
    Public ReadOnly Property [CanUpdateHardwareObjects] As Boolean
        Get
            ' Assigning Nothing to a Boolean gives False, and to an Integer gives 0. The getters
            ' below use the same idiom, but the value only matters when ReadMetadataElement
            ' reports success.
            Dim TempResult As Boolean = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_CanUpdateHardwareObjects, "", TempResult) Then
                CanUpdateHardwareObjects_internal = TempResult
            End If
            Return CanUpdateHardwareObjects_internal
        End Get
    End Property

    ''' <summary>
    ''' Same read-and-cache pattern as CanUpdateHardwareObjects: a failed read returns the cached
    ''' CanUpdateWorkstationObjects_internal.
    ''' </summary>
    Public ReadOnly Property [CanUpdateWorkstationObjects] As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_CanUpdateWorkstationObjects, "", TempResult) Then
                CanUpdateWorkstationObjects_internal = TempResult
            End If
            Return CanUpdateWorkstationObjects_internal
        End Get
    End Property

    ''' <summary>
    ''' Accepts the stored selection only if it is one of HardwareObjectAvailableUniquenessTypes.
    ''' Otherwise it returns type 1. For example, with available types {1, 3}, a stored 3 returns 3,
    ''' while a stored 2, a missing value or a missing list returns 1.
    ''' </summary>
    Public Property HardwareObjectSelectedUniquenessType As HardwareObjectUniquenessType
        Get
            Dim TempResult As HardwareObjectUniquenessType = Nothing
            Dim UniquenessTypeIsAvailable As Boolean = False
            If ReadMetadataElement(REGISTRY_VALUE_HardwareObjectSelectedUniquenessType, "", TempResult) Then
                ' HardwareObjectAvailableUniquenessTypes re-reads its list value each time it is
                ' accessed, so this check and the For Each below read it twice.
                If Me.HardwareObjectAvailableUniquenessTypes IsNot Nothing Then
                    For Each UniquenessType As HardwareObjectUniquenessType In Me.HardwareObjectAvailableUniquenessTypes
                        ' Both sides are reduced to a Double through Val, so the match is on the
                        ' numeric value of the enum member.
                        If Val(CStr(CInt(UniquenessType))) = Val(TempResult) Then
                            UniquenessTypeIsAvailable = True
                            ' The matched value is cached in the backing field, but that field is
                            ' returned only when a match was found in this call.
                            HardwareObjectSelectedUniquenessType_internal = CShort(Val(TempResult))
                            Exit For
                        End If
                    Next
                    If UniquenessTypeIsAvailable Then
                        Return HardwareObjectSelectedUniquenessType_internal
                    Else
                        Return CType(1, HardwareObjectUniquenessType)
                    End If
                Else
                    Return CType(1, HardwareObjectUniquenessType)
                End If
            Else
                Return CType(1, HardwareObjectUniquenessType)
            End If
        End Get
        Set(value As HardwareObjectUniquenessType)
            ' The list is read once into a local so that the check and the loop use the same
            ' snapshot.
            Dim AvailableUniquenessTypes As HardwareObjectUniquenessType() = Me.HardwareObjectAvailableUniquenessTypes
            ' If no list can be read, the assignment is ignored: nothing is cached and nothing is
            ' written.
            If AvailableUniquenessTypes IsNot Nothing Then
                For Each UniquenessType As HardwareObjectUniquenessType In AvailableUniquenessTypes
                    ' A value that is not in the available list matches nothing, so the stored
                    ' selection and the backing field keep their previous values.
                    If Val(CStr(CInt(UniquenessType))) = value Then
                        HardwareObjectSelectedUniquenessType_internal = value
                        ' The selection is persisted as a DWord, which is the numeric form the
                        ' getter compares against.
                        WriteMetadataElement(REGISTRY_VALUE_HardwareObjectSelectedUniquenessType, "", HardwareObjectSelectedUniquenessType_internal, RegistryValueKind.DWord)
                        Exit For
                    End If
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors HardwareObjectSelectedUniquenessType for workstation objects. A stored value is
    ''' returned only if it appears in WorkstationObjectAvailableUniquenessTypes; otherwise the
    ''' getter returns type 1.
    ''' </summary>
    Public Property WorkstationObjectSelectedUniquenessType As WorkstationObjectUniquenessType
        Get
            Dim TempResult As WorkstationObjectUniquenessType = Nothing
            Dim UniquenessTypeIsAvailable As Boolean = False
            If ReadMetadataElement(REGISTRY_VALUE_WorkstationObjectSelectedUniquenessType, "", TempResult) Then
                If Me.WorkstationObjectAvailableUniquenessTypes IsNot Nothing Then
                    For Each UniquenessType As WorkstationObjectUniquenessType In Me.WorkstationObjectAvailableUniquenessTypes
                        ' Numeric comparison through Val, as in the hardware variant. The first
                        ' matching entry ends the loop.
                        If Val(CStr(CInt(UniquenessType))) = Val(TempResult) Then
                            UniquenessTypeIsAvailable = True
                            WorkstationObjectSelectedUniquenessType_internal = CShort(Val(TempResult))
                            Exit For
                        End If
                    Next
                    If UniquenessTypeIsAvailable Then
                        Return WorkstationObjectSelectedUniquenessType_internal
                    Else
                        Return CType(1, WorkstationObjectUniquenessType)
                    End If
                Else
                    Return CType(1, WorkstationObjectUniquenessType)
                End If
            Else
                Return CType(1, WorkstationObjectUniquenessType)
            End If
        End Get
        Set(value As WorkstationObjectUniquenessType)
            ' Takes one snapshot of the available list. A value outside the list, or a missing
            ' list, leaves both storage and cache unchanged.
            Dim AvailableUniquenessTypes As WorkstationObjectUniquenessType() = Me.WorkstationObjectAvailableUniquenessTypes
            If AvailableUniquenessTypes IsNot Nothing Then
                For Each UniquenessType As WorkstationObjectUniquenessType In AvailableUniquenessTypes
                    If Val(CStr(CInt(UniquenessType))) = value Then
                        WorkstationObjectSelectedUniquenessType_internal = value
                        ' Only a value already confirmed as available reaches this write, and it
                        ' is stored as a DWord.
                        WriteMetadataElement(REGISTRY_VALUE_WorkstationObjectSelectedUniquenessType, "", WorkstationObjectSelectedUniquenessType_internal, RegistryValueKind.DWord)
                        Exit For
                    End If
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the list value into HardwareObjectAvailableUniquenessTypesString_internal and converts
    ''' each string element to the enum. A failed read returns Nothing, which the selected-type
    ''' properties treat as "no list available".
    ''' </summary>
    Public ReadOnly Property HardwareObjectAvailableUniquenessTypes As HardwareObjectUniquenessType()
        Get
            If ReadMetadataElement(REGISTRY_VALUE_HardwareObjectAvailableUniquenessTypes, "", HardwareObjectAvailableUniquenessTypesString_internal) Then
                ' The upper bound is Count - 1, so an empty list produces a zero-length array
                ' instead of Nothing. In that case the selected-type getter finds no match and
                ' returns 1.
                Dim Result(HardwareObjectAvailableUniquenessTypesString_internal.Count - 1) As HardwareObjectUniquenessType
                Dim i As Integer = 0
                For Each UniqueType As String In HardwareObjectAvailableUniquenessTypesString_internal
                    ' Val parses the leading number of each element, so "3" becomes 3 and a
                    ' non-numeric entry becomes 0. The result is cast to the enum without checking
                    ' that it is a defined member.
                    Result(i) = CType(Val(UniqueType), HardwareObjectUniquenessType)
                    i = i + 1
                Next
                Return Result
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Workstation counterpart of HardwareObjectAvailableUniquenessTypes: one enum entry for each
    ''' string element, or Nothing when the list value cannot be read.
    ''' </summary>
    Public ReadOnly Property WorkstationObjectAvailableUniquenessTypes As WorkstationObjectUniquenessType()
        Get
            If ReadMetadataElement(REGISTRY_VALUE_WorkstationObjectAvailableUniquenessTypes, "", WorkstationObjectAvailableUniquenessTypesString_internal) Then
                ' Sized from the element count, so an empty stored list yields an empty array.
                Dim Result(WorkstationObjectAvailableUniquenessTypesString_internal.Count - 1) As WorkstationObjectUniquenessType
                Dim i As Integer = 0
                For Each UniqueType As String In WorkstationObjectAvailableUniquenessTypesString_internal
                    ' Each element is parsed with Val, so non-numeric text maps to 0 before the
                    ' cast.
                    Result(i) = CType(Val(UniqueType), WorkstationObjectUniquenessType)
                    i = i + 1
                Next
                Return Result
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Read-and-cache flag. A failed read returns the previous
    ''' CanManageRequireClientsPreApprovation_internal.
    ''' </summary>
    Public ReadOnly Property CanManageRequireClientsPreApprovation As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_CanManageRequireClientsPreApprovation, "", TempResult) Then
                CanManageRequireClientsPreApprovation_internal = TempResult
            End If
            Return CanManageRequireClientsPreApprovation_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the last successfully read preferred value. There is no setter, so this class never
    ''' changes it.
    ''' </summary>
    Public ReadOnly Property PreferredValueForRequiresClientsPreApprovation As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_PreferredValueForRequiresClientsPreApprovation, "", TempResult) Then
                PreferredValueForRequiresClientsPreApprovation_internal = TempResult
            End If
            Return PreferredValueForRequiresClientsPreApprovation_internal
        End Get
    End Property

    ''' <summary>
    ''' The folder flag follows the same rule: a failed read keeps the previous HasFolders_internal.
    ''' </summary>
    Public ReadOnly Property [HAS_FOLDERS] As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_HasFolders, "", TempResult) Then
                HasFolders_internal = TempResult
            End If
            Return HasFolders_internal
        End Get
    End Property

    ''' <summary>
    ''' Count of folders, cached in NumberOfFolders_internal. No range check is applied to the
    ''' stored number.
    ''' </summary>
    Public ReadOnly Property [NUMBER_OF_FOLDERS] As Integer
        Get
            Dim TempResult As Integer = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_NumberOfFolders, "", TempResult) Then
                NumberOfFolders_internal = TempResult
            End If
            Return NumberOfFolders_internal
        End Get
    End Property

    ''' <summary>
    ''' Site flag, cached in HasSites_internal on each successful read.
    ''' </summary>
    Public ReadOnly Property [HAS_SITES] As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_HasSites, "", TempResult) Then
                HasSites_internal = TempResult
            End If
            Return HasSites_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the cached SiteHasFolders_internal when the value cannot be read.
    ''' </summary>
    Public ReadOnly Property SITE_HAS_FOLDERS As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_SiteHasFolders, "", TempResult) Then
                SiteHasFolders_internal = TempResult
            End If
            Return SiteHasFolders_internal
        End Get
    End Property

    ''' <summary>
    ''' Folder count for a site. As with NUMBER_OF_FOLDERS, the stored integer is returned as read.
    ''' </summary>
    Public ReadOnly Property NUMBER_OF_FOLDERS_IN_SITE As Integer
        Get
            Dim TempResult As Integer = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_NumberOfFoldersInSite, "", TempResult) Then
                NumberOfFoldersInSite_internal = TempResult
            End If
            Return NumberOfFoldersInSite_internal
        End Get
    End Property

    ''' <summary>
    ''' IPv4 network flag for a site, kept in SiteHasIPv4Networks_internal between reads.
    ''' </summary>
    Public ReadOnly Property [SITE_HAS_IPv4_NETWORKS] As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_SiteHasIPv4Networks, "", TempResult) Then
                SiteHasIPv4Networks_internal = TempResult
            End If
            Return SiteHasIPv4Networks_internal
        End Get
    End Property

    ''' <summary>
    ''' Number of IPv4 networks in a site. A failed read returns the last cached count.
    ''' </summary>
    Public ReadOnly Property [NUMBER_OF_IPv4_NETWORKS_IN_SITE] As Integer
        Get
            Dim TempResult As Integer = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_NumberOfIPv4NetworksInSite, "", TempResult) Then
                NumberOfIPv4NetworksInSite_internal = TempResult
            End If
            Return NumberOfIPv4NetworksInSite_internal
        End Get
    End Property

    ''' <summary>
    ''' IPv6 network flag for a site, read-and-cache like the IPv4 flag.
    ''' </summary>
    Public ReadOnly Property [SITE_HAS_IPv6_NETWORKS] As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_SiteHasIPv6Networks, "", TempResult) Then
                SiteHasIPv6Networks_internal = TempResult
            End If
            Return SiteHasIPv6Networks_internal
        End Get
    End Property

    ''' <summary>
    ''' Number of IPv6 networks in a site, falling back to NumberOfIPv6NetworksInSite_internal.
    ''' </summary>
    Public ReadOnly Property [NUMBER_OF_IPv6_NETWORKS_IN_SITE] As Integer
        Get
            Dim TempResult As Integer = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_NumberOfIPv6NetworksInSite, "", TempResult) Then
                NumberOfIPv6NetworksInSite_internal = TempResult
            End If
            Return NumberOfIPv6NetworksInSite_internal
        End Get
    End Property

#End Region

#Region "Proprità che possono essere salvate solo nella sessione corrente se il metadato non può essere scritto, oppure anche permanentemente in caso contrario"

    ''' <summary>
    ''' The account type is stored as an integer and converted to TipoAccount on every get. A failed
    ''' read keeps the integer from the last read or the last set.
    ''' </summary>
    Public Property [UserAccountType] As TipoAccount
        Get
            Dim tempResult As Integer = Nothing
            Dim TempResult2 As TipoAccount
            If ReadMetadataElement(REGISTRY_VALUE_UserAccountType, "", tempResult) Then IntegerUserAccountType_internal = tempResult
            ' If converting the cached integer to TipoAccount raises any exception, the getter
            ' returns 0.
            Try
                TempResult2 = CType(IntegerUserAccountType_internal, TipoAccount)
            Catch ex As Exception
                TempResult2 = 0
            End Try
            Return TempResult2
        End Get
        Set(value As TipoAccount)
            ' The backing field is set before the write, with no IsMetadataWritable check. A
            ' failed conversion stores 0 in the field, while the original value is still passed to
            ' WriteMetadataElement.
            Try
                IntegerUserAccountType_internal = CInt(value)
            Catch ex As Exception
                IntegerUserAccountType_internal = 0
            End Try
            WriteMetadataElement(REGISTRY_VALUE_UserAccountType, "", value, RegistryValueKind.DWord)
        End Set
    End Property

    ''' <summary>
    ''' On a failed read the getter resets UserAccount_internal to "". So a value assigned earlier
    ''' in this session is returned only while the stored value can be read back.
    ''' </summary>
    Public Property [UserAccount] As String
        Get
            Dim TempResult As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_UserAccount, "", TempResult) Then
                UserAccount_internal = TempResult
            Else
                UserAccount_internal = ""
            End If
            Return UserAccount_internal
        End Get
        Set(value As String)
            ' Caches the value, then writes it as a registry String. Unlike the connector
            ' settings, this setter does not check IsMetadataWritable.
            UserAccount_internal = value
            WriteMetadataElement(REGISTRY_VALUE_UserAccount, "", value, RegistryValueKind.String)
        End Set
    End Property

    ''' <summary>
    ''' Same rules as UserAccount: a successful read refreshes the cache, and a failed read clears
    ''' it to "".
    ''' </summary>
    Public Property [UserDomain] As String
        Get
            Dim TempResult As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_UserDomain, "", TempResult) Then
                UserDomain_internal = TempResult
            Else
                UserDomain_internal = ""
            End If
            Return UserDomain_internal
        End Get
        Set(value As String)
            ' Cached first, then written as a String with no writability check.
            UserDomain_internal = value
            WriteMetadataElement(REGISTRY_VALUE_UserDomain, "", value, RegistryValueKind.String)
        End Set
    End Property

    ''' <summary>
    ''' Unlike UserAccount and UserDomain, a failed read keeps UserToken_internal. A token assigned
    ''' in this session is therefore still returned when reading fails.
    ''' </summary>
    Public Property [UserToken] As Byte()
        Get
            Dim TempResult() As Byte = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_UserToken, "", TempResult) Then UserToken_internal = TempResult
            Return UserToken_internal
        End Get
        Set(value As Byte())
            ' Stored as a registry Binary value. The backing field holds the caller's array
            ' reference.
            UserToken_internal = value
            WriteMetadataElement(REGISTRY_VALUE_UserToken, "", value, RegistryValueKind.Binary)
        End Set
    End Property

    ''' <summary>
    ''' Never returns Nothing: both a failed read and a successful read that yields Nothing give "".
    ''' </summary>
    Public Property LanleRixServerName As String
        Get
            Dim TempResult As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_LanleRixServerName, "", TempResult) Then
                If TempResult IsNot Nothing Then
                    LanleRixServerName_internal = TempResult
                Else
                    LanleRixServerName_internal = ""
                End If
            Else
                LanleRixServerName_internal = ""
            End If
            Return LanleRixServerName_internal
        End Get
        Set(value As String)
            ' When the metadata is not writable, the assignment is dropped entirely. Neither the
            ' cache nor storage changes, and the next get re-reads the stored name.
            If Me.IsMetadataWritable Then
                LanleRixServerName_internal = value
                WriteMetadataElement(REGISTRY_VALUE_LanleRixServerName, "", value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same normalization as LanleRixServerName: a missing or Nothing value becomes "".
    ''' </summary>
    Public Property LanleRixDataBaseName As String
        Get
            Dim TempResult As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_LanleRixDataBaseName, "", TempResult) Then
                If TempResult IsNot Nothing Then
                    LanleRixDataBaseName_internal = TempResult
                Else
                    LanleRixDataBaseName_internal = ""
                End If
            Else
                LanleRixDataBaseName_internal = ""
            End If
            Return LanleRixDataBaseName_internal
        End Get
        Set(value As String)
            ' Only applied when IsMetadataWritable is true; otherwise it is ignored.
            If Me.IsMetadataWritable Then
                LanleRixDataBaseName_internal = value
                WriteMetadataElement(REGISTRY_VALUE_LanleRixDataBaseName, "", value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read as an Integer and narrowed to Short, then raised to at least
    ''' MINIMUM_VALUE_CONNECTION_TIME_OUT. A missing value also yields that minimum.
    ''' </summary>
    Public Property ConnectionTimeOut As Short
        Get
            Dim TempResult As Integer = Nothing
            If ReadMetadataElement(REGISTRY_VALUE_ConnectionTimeOut, "", TempResult) Then
                ' CShort throws on values outside the Short range. For example, a stored 40000 is
                ' caught and becomes Short.MaxValue (32767) instead of failing the getter.
                Try
                    ConnectionTimeOut_internal = CShort(TempResult)
                Catch ex As Exception
                    ConnectionTimeOut_internal = Short.MaxValue
                End Try
                If ConnectionTimeOut_internal < MINIMUM_VALUE_CONNECTION_TIME_OUT Then ConnectionTimeOut_internal = MINIMUM_VALUE_CONNECTION_TIME_OUT
            Else
                ConnectionTimeOut_internal = MINIMUM_VALUE_CONNECTION_TIME_OUT
            End If
            Return CShort(ConnectionTimeOut_internal)
        End Get
        Set(value As Short)
            If Me.IsMetadataWritable Then
                ' The cache is clamped to the minimum, but WriteMetadataElement receives value as
                ' passed. The getter applies the minimum again on the next read.
                If value >= MINIMUM_VALUE_CONNECTION_TIME_OUT Then
                    ConnectionTimeOut_internal = value
                Else
                    ConnectionTimeOut_internal = MINIMUM_VALUE_CONNECTION_TIME_OUT
                End If
                WriteMetadataElement(REGISTRY_VALUE_ConnectionTimeOut, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The stored port is used only when ISConnectorInstalled is true and the read succeeds.
    ''' Otherwise the getter returns PreferredTCPPort. Only a lower bound is applied; no upper limit
    ''' is checked here.
    ''' </summary>
    Public Property LastTCPPort As Integer
        Get
            Dim TempResult As Integer = Nothing
            If Me.ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_LastTCPPort, "", TempResult) Then
                    ' Stored ports below MINIMUM_VALUE_TCP_PORT are raised to that minimum.
                    If TempResult < MINIMUM_VALUE_TCP_PORT Then
                        LastTCPPort_internal = MINIMUM_VALUE_TCP_PORT
                    Else
                        LastTCPPort_internal = TempResult
                    End If
                Else
                    LastTCPPort_internal = Me.PreferredTCPPort
                End If
            Else
                LastTCPPort_internal = Me.PreferredTCPPort
            End If
            Return LastTCPPort_internal
        End Get
        Set(value As Integer)
            If Me.IsMetadataWritable Then
                ' The cache gets the clamped port, while the unclamped value is written. The
                ' getter's clamp covers the stored value on the next read.
                If value < MINIMUM_VALUE_TCP_PORT Then
                    LastTCPPort_internal = MINIMUM_VALUE_TCP_PORT
                Else
                    LastTCPPort_internal = value
                End If
                WriteMetadataElement(REGISTRY_VALUE_LastTCPPort, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Minimum and default are both 1. A stored 0 or a negative number returns 1, as do a failed
    ''' read and a missing connector.
    ''' </summary>
    Public Property AsynchronousQueryTimeOut As Integer
        Get
            Dim TempResult As Integer = Nothing
            If Me.ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_AsyncQueryTimeOut, "", TempResult) Then
                    AsynchronousQueryTimeOut_internal = TempResult
                    If AsynchronousQueryTimeOut_internal < 1 Then
                        AsynchronousQueryTimeOut_internal = 1
                    End If
                Else
                    AsynchronousQueryTimeOut_internal = 1
                End If
            Else
                AsynchronousQueryTimeOut_internal = 1
            End If
            Return AsynchronousQueryTimeOut_internal
        End Get
        Set(value As Integer)
            If Me.IsMetadataWritable Then
                ' Values below 1 are cached as 1, but the written value is the one passed in.
                If value >= 1 Then
                    AsynchronousQueryTimeOut_internal = value
                Else
                    AsynchronousQueryTimeOut_internal = 1
                End If
                WriteMetadataElement(REGISTRY_VALUE_AsyncQueryTimeOut, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Minimum and default are both 10. For example, a stored 5 is returned as 10, and a stored 250
    ''' is returned unchanged.
    ''' </summary>
    Public Property SleepThreadTimeOut As Integer
        Get
            Dim TempResult As Integer = Nothing
            If Me.ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_SleepThreadTimeOut, "", TempResult) Then
                    SleepThreadTimeOut_internal = TempResult
                    If SleepThreadTimeOut_internal < 10 Then
                        SleepThreadTimeOut_internal = 10
                    End If
                Else
                    SleepThreadTimeOut_internal = 10
                End If
            Else
                SleepThreadTimeOut_internal = 10
            End If
            Return SleepThreadTimeOut_internal
        End Get
        Set(value As Integer)
            If Me.IsMetadataWritable Then
                ' Values below 10 are cached as 10. The getter re-applies the floor to whatever is
                ' stored.
                If value >= 10 Then
                    SleepThreadTimeOut_internal = value
                Else
                    SleepThreadTimeOut_internal = 10
                End If
                WriteMetadataElement(REGISTRY_VALUE_SleepThreadTimeOut, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' With the connector installed, a failed read keeps the previous cached value. Without the
    ''' connector the getter always returns False.
    ''' </summary>
    Public Property RunningSettingForManageHardwareObjects As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If Me.ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_RunningSettingForManageHardwareObjects, "", TempResult) Then RunningSettingForManageHardwareObjects_internal = TempResult
            Else
                RunningSettingForManageHardwareObjects_internal = False
            End If
            Return RunningSettingForManageHardwareObjects_internal
        End Get
        Set(value As Boolean)
            If Me.IsMetadataWritable Then
                RunningSettingForManageHardwareObjects_internal = value
                ' The Boolean is stored with the DWord value kind.
                WriteMetadataElement(REGISTRY_VALUE_RunningSettingForManageHardwareObjects, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rules as RunningSettingForManageHardwareObjects: the cache survives a failed read, and
    ''' the value is forced to False when no connector is installed.
    ''' </summary>
    Public Property RunningSettingForManageWorkstations As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If Me.ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_RunningSettingForManageWorkstations, "", TempResult) Then RunningSettingForManageWorkstations_internal = TempResult
            Else
                RunningSettingForManageWorkstations_internal = False
            End If
            Return RunningSettingForManageWorkstations_internal
        End Get
        Set(value As Boolean)
            ' Ignored unless IsMetadataWritable is true. When applied, the value is written as a
            ' DWord.
            If Me.IsMetadataWritable Then
                RunningSettingForManageWorkstations_internal = value
                WriteMetadataElement(REGISTRY_VALUE_RunningSettingForManageWorkstations, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pre-approval running setting, with the same install and cache rules as the other
    ''' RunningSetting properties.
    ''' </summary>
    Public Property RunningSettingForRequireClientsPreApprovation As Boolean
        Get
            Dim TempResult As Boolean = Nothing
            If Me.ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_RunningSettingForRequireClientsPreApprovation, "", TempResult) Then RunningSettingForRequireClientsPreApprovation_internal = TempResult
            Else
                RunningSettingForRequireClientsPreApprovation_internal = False
            End If
            Return RunningSettingForRequireClientsPreApprovation_internal
        End Get
        Set(value As Boolean)
            ' Writable-only setter that persists the Boolean as a DWord.
            If Me.IsMetadataWritable Then
                RunningSettingForRequireClientsPreApprovation_internal = value
                WriteMetadataElement(REGISTRY_VALUE_RunningSettingForRequireClientsPreApprovation, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns LoggingType 0 when the connector is not installed or the value cannot be read.
    ''' Unlike the RunningSetting flags, a failed read does not keep the previous cache.
    ''' </summary>
    Public Property [LoggingType] As LoggingType
        Get
            Dim TempResult As LoggingType = Nothing
            If Me.ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_LoggingType, "", TempResult) Then
                    LoggingType_internal = TempResult
                Else
                    LoggingType_internal = CType(0, LoggingType)
                End If
            Else
                LoggingType_internal = CType(0, LoggingType)
            End If
            Return LoggingType_internal
        End Get
        Set(value As LoggingType)
            ' The enum is stored as a DWord.
            If Me.IsMetadataWritable Then
                LoggingType_internal = value
                WriteMetadataElement(REGISTRY_VALUE_LoggingType, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Retention in days, clamped to at least 1. A missing value or a missing connector also gives
    ''' 1.
    ''' </summary>
    Public Property LogDeletionDays As Integer
        Get
            Dim TempResult As Integer = Nothing
            If Me.ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_LogDeletionDays, "", TempResult) Then
                    LogDeletionDays_internal = TempResult
                    If LogDeletionDays_internal < 1 Then LogDeletionDays_internal = 1
                Else
                    LogDeletionDays_internal = 1
                End If
            Else
                LogDeletionDays_internal = 1
            End If
            Return LogDeletionDays_internal
        End Get
        Set(value As Integer)
            If Me.IsMetadataWritable Then
                ' Values below 1 are cached as 1, while the raw value is what gets written.
                If value >= 1 Then
                    LogDeletionDays_internal = value
                Else
                    LogDeletionDays_internal = 1
                End If
                WriteMetadataElement(REGISTRY_VALUE_LogDeletionDays, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Minutes value with a minimum and default of 1. The value name is passed through CStr before
    ''' both the read and the write.
    ''' </summary>
    Public Property ApprovalListDeletionMinutes As Integer
        Get
            Dim TempResult As Integer = Nothing
            If Me.ISConnectorInstalled Then
                If ReadMetadataElement(CStr(REGISTRY_VALUE_ApprovalListDeletionMinutes), "", TempResult) Then
                    ApprovalListDeletionMinutes_internal = TempResult
                    If ApprovalListDeletionMinutes_internal < 1 Then ApprovalListDeletionMinutes_internal = 1
                Else
                    ApprovalListDeletionMinutes_internal = 1
                End If
            Else
                ApprovalListDeletionMinutes_internal = 1
            End If
            Return ApprovalListDeletionMinutes_internal
        End Get
        Set(value As Integer)
            If Me.IsMetadataWritable Then
                ' Values below 1 are cached as 1, while the original value is passed to
                ' WriteMetadataElement.
                If value >= 1 Then
                    ApprovalListDeletionMinutes_internal = value
                Else
                    ApprovalListDeletionMinutes_internal = 1
                End If
                WriteMetadataElement(CStr(REGISTRY_VALUE_ApprovalListDeletionMinutes), "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The GUID is stored as text. A failed read keeps the last cached string. Text that cannot be
    ''' parsed, or a cached Nothing, makes New Guid throw; the exception is caught and GUID_NULLO is
    ''' returned.
    ''' </summary>
    Public Property FilterOrganization As Guid
        Get
            Dim TempResult As String = ""
            If Me.ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_FilterOrganization, "", TempResult) Then
                    StringFilterOrganization_internal = TempResult
                End If
                Try
                    Return New Guid(StringFilterOrganization_internal)
                Catch ex As Exception
                    Return GUID_NULLO
                End Try
            Else
                ' Without the connector the getter returns GUID_NULLO and does not read the stored
                ' value.
                Return GUID_NULLO
            End If
        End Get
        Set(value As Guid)
            If Me.IsMetadataWritable Then
                ' The cache holds the GUID's ToString form, so the getter can parse it back with
                ' New Guid when a later read fails.
                StringFilterOrganization_internal = value.ToString
                ' The Guid itself is passed with the String value kind.
                WriteMetadataElement(REGISTRY_VALUE_FilterOrganization, "", value, RegistryValueKind.String)
            End If
        End Set
    End Property

#End Region

End Class
