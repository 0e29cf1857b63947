' Exposes the filter, provisioning and update-schedule settings of Metadata as properties that
' read and write registry values through ReadMetadataElement and WriteMetadataElement. Every
' getter first checks ISConnectorInstalled and every setter first checks IsMetadataWritable. A
' setter that fails its check does nothing at all, not even update its cached field. Each property
' has a matching _internal field that the getter refreshes on a successful read and then returns,
' so these fields act as a cache shared between calls. Values are stored as DWORDs, booleans
' included, except FilterDomainWorkgroup, which is a string; schedule values go under a
' full-update or incremental-update schedule subkey, and their setters call EnsureSubKeyExists for
' that subkey before writing.
Imports Microsoft.Win32


Partial Public Class Metadata
Inherits Object
    
    
#Region "Filter/Provisioning Metadata Properties"
    
    ''' <summary>
    ''' The getter re-reads the registry on every access. A failed read and a missing connector both
    ''' yield False, so an earlier cached True is never returned once the stored value is gone.
    ''' </summary>
    Public Property CanAddNewObjectsToTheFilterOrganization() As Boolean
        Get
        If ISConnectorInstalled Then          
            Dim resp As Boolean = False 
            ' The result is taken from resp only when the call returns True. Filter and process
            ' values pass an empty subkey argument, while the schedule values further down pass a
            ' named schedule subkey.
            If ReadMetadataElement(REGISTRY_VALUE_CanAddNewObjectsToTheOrganizationFilter, "", resp) Then
                CanAddNewObjectsToTheFilterOrganization_internal = resp
            Else
                CanAddNewObjectsToTheFilterOrganization_internal = False
            End If
        Else
            CanAddNewObjectsToTheFilterOrganization_internal = False
        End If  
        Return CanAddNewObjectsToTheFilterOrganization_internal         
        End Get
        Set
        ' When metadata is not writable the assignment is silently dropped, and the next get still
        ' reflects whatever the registry holds.
        If IsMetadataWritable Then 
        CanAddNewObjectsToTheFilterOrganization_internal = value
        WriteMetadataElement(REGISTRY_VALUE_CanAddNewObjectsToTheOrganizationFilter, "", value, RegistryValueKind.DWord)
        End If
        End Set
    End Property
    
    Public Property NewObjectsCreationLimit() As Integer
        Get
        If ISConnectorInstalled Then
            Dim resp As Integer = 0
            ' The getter does no range check, so a stored 0 or a negative limit is returned
            ' exactly as read.
            If ReadMetadataElement(REGISTRY_VALUE_NewObjectsCreationLimit, "", resp) Then
                NewObjectsCreationLimit_internal = resp
            Else
                ' 10 is also returned when the connector is absent, so a result of 10 does not
                ' prove that a limit was configured.
                NewObjectsCreationLimit_internal = 10
            End If
        Else
            NewObjectsCreationLimit_internal = 10
        End If
        Return NewObjectsCreationLimit_internal
        End Get
        Set
        If IsMetadataWritable Then 
        ' The value is written without validation, so a negative limit reaches the registry
        ' unchanged.
        NewObjectsCreationLimit_internal = value            
        WriteMetadataElement(REGISTRY_VALUE_NewObjectsCreationLimit, "", value, RegistryValueKind.DWord)
        End If
        End Set
    End Property
    
    Public Property FilterDomainWorkgroup() As String
        Get
        ' resp starts as an empty string, so a missing connector, a failed read and a stored empty
        ' string all give the same empty result, and callers cannot tell these cases apart.
        Dim resp As String = "" 
        If ISConnectorInstalled Then
            If ReadMetadataElement(REGISTRY_VALUE_FilterDomainWorkgroup, "", resp) Then
                FilterDomainWorkgroup_internal = resp
            Else
                FilterDomainWorkgroup_internal = ""
            End If
        Else
            FilterDomainWorkgroup_internal = ""
        End If
        Return FilterDomainWorkgroup_internal
        End Get
        Set
        If IsMetadataWritable Then 
        FilterDomainWorkgroup_internal = value            
        ' Unlike every other setting in this file, this value is written as a registry String
        ' rather than a DWord.
        WriteMetadataElement(REGISTRY_VALUE_FilterDomainWorkgroup, "", value, RegistryValueKind.String)
        End If
        End Set
    End Property
#End Region
    
#Region "Source Metadata Properties"
    
    ''' <summary>
    ''' Gets or sets the last datetime-stamp of any process execution.
    ''' </summary>
    Public Property LastProcessExecutionDateTime() As Date
        Get
            ' The date is spread over five separate DWORD values with no seconds. Each value is
            ' read on its own, and only a successful read replaces its cached component, so a
            ' partly failed read can combine fresh components with older cached ones.
            If ISConnectorInstalled Then
                Dim resp As Integer = 0
                If ReadMetadataElement(REGISTRY_VALUE_LastProcessExecutionYear, "", resp) Then
                    LastProcessExecutionYear_internal = resp
                End If
                ' resp is reset before each read, so no component's value carries over as the
                ' starting value of the next read.
                resp = 0
                If ReadMetadataElement(REGISTRY_VALUE_LastProcessExecutionMonth, "", resp) Then
                    LastProcessExecutionMonth_internal = resp
                End If
                resp = 0
                If ReadMetadataElement(REGISTRY_VALUE_LastProcessExecutionDay, "", resp) Then
                    LastProcessExecutionDay_internal = resp
                End If
                resp = 0
                If ReadMetadataElement(REGISTRY_VALUE_LastProcessExecutionHour, "", resp) Then
                    LastProcessExecutionHour_internal = resp
                End If
                resp = 0
                If ReadMetadataElement(REGISTRY_VALUE_LastProcessExecutionMinute, "", resp) Then
                    LastProcessExecutionMinute_internal = resp
                End If
                ' New Date rejects invalid combinations; for example month 13, hour 24 or day 30
                ' in month 2 all throw. The catch turns any such error into DATA_DUMMY instead of
                ' passing it to the caller.
                Try
                    ' Seconds are fixed at 0, so a time set as 14:37:52 reads back as 14:37:00.
                    Return New Date(LastProcessExecutionYear_internal, LastProcessExecutionMonth_internal, LastProcessExecutionDay_internal, LastProcessExecutionHour_internal, LastProcessExecutionMinute_internal, 0)
                Catch ex As Exception
                    Return DATA_DUMMY
                End Try
            Else
                ' Without the connector the cached components are left as they are, and DATA_DUMMY
                ' is returned.
                Return DATA_DUMMY
            End If
        End Get
        Set
            If IsMetadataWritable Then
                ' All five components are extracted before any write. If extraction fails, every
                ' field is replaced from DATA_DUMMY, so the values written always describe a
                ' single date.
                Try
                    LastProcessExecutionYear_internal = Year(value)
                    LastProcessExecutionMonth_internal = Month(value)
                    LastProcessExecutionDay_internal = Microsoft.VisualBasic.Day(value)
                    LastProcessExecutionHour_internal = Hour(value)
                    LastProcessExecutionMinute_internal = Minute(value)
                Catch ex As Exception
                    ' After this fallback, a later get rebuilds DATA_DUMMY truncated to the
                    ' minute, because the getter always uses 0 seconds.
                    LastProcessExecutionYear_internal = DATA_DUMMY.Year
                    LastProcessExecutionMonth_internal = DATA_DUMMY.Month
                    LastProcessExecutionDay_internal = DATA_DUMMY.Day
                    LastProcessExecutionHour_internal = DATA_DUMMY.Hour
                    LastProcessExecutionMinute_internal = DATA_DUMMY.Minute
                End Try
                ' Every component is written as its own DWord, even if it did not change; the
                ' getter later recombines them in the same year-to-minute order.
                WriteMetadataElement(REGISTRY_VALUE_LastProcessExecutionYear, "", LastProcessExecutionYear_internal, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_LastProcessExecutionMonth, "", LastProcessExecutionMonth_internal, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_LastProcessExecutionDay, "", LastProcessExecutionDay_internal, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_LastProcessExecutionHour, "", LastProcessExecutionHour_internal, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_LastProcessExecutionMinute, "", LastProcessExecutionMinute_internal, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or set Boolean flag indicating if the full update process is enabled .
    ''' </summary>
    Public Property IsFullUpdateEnabled() As Boolean
        Get
            ' On a failed read the cached flag keeps its previous value instead of resetting to
            ' False, unlike the weekday flags below. Only a missing connector forces False.
            If ISConnectorInstalled Then
                Dim resp As Boolean = False
                If ReadMetadataElement(REGISTRY_VALUE_IsFullUpdateEnabled, "", resp) Then
                    IsFullUpdateEnabled_internal = resp
                End If
            Else
                IsFullUpdateEnabled_internal = False
            End If
            Return IsFullUpdateEnabled_internal
        End Get
        Set
            If IsMetadataWritable Then 
            IsFullUpdateEnabled_internal = value
            WriteMetadataElement(REGISTRY_VALUE_IsFullUpdateEnabled, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets the Full Update Process start time.
    ''' </summary>
    Public Property FullUpdateStartTime() As TimeSpan
        Get
            ' FullUpdateStartTime and FullUpdateStartDate read the same two schedule values into
            ' the same cached hour and minute fields, so setting either property changes what the
            ' other returns.
            If ISConnectorInstalled Then
                Dim resp As Integer = 0 
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateStartTimeHour, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateStartTimeHour_internal = resp
                End If
                resp = 0
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateStartTimeMinute,REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateStartTimeMinute_internal = resp
                End If
                Try
                    ' TimeSpan does not reject out-of-range parts. A stored hour of 25 and minute
                    ' of 90 produce 1 day, 2 hours and 30 minutes instead of an exception, so the
                    ' catch only handles a total too large for TimeSpan.
                    Return New TimeSpan(FullUpdateStartTimeHour_internal, FullUpdateStartTimeMinute_internal, 0)
                Catch ex As Exception
                    ' TimeSpan.MinValue marks an unusable schedule here, whereas
                    ' IncrementalUpdateStartTime falls back to zero, so callers must test the two
                    ' properties differently.
                    Return TimeSpan.MinValue
                End Try
            Else
                Return TimeSpan.MinValue
            End If
        End Get
        Set
            If IsMetadataWritable Then
                ' Only the Hours and Minutes components are kept. A value of 1.02:30:15 stores
                ' hour 2 and minute 30, dropping the day and the seconds; a negative TimeSpan
                ' gives negative components, which are written unchanged.
                FullUpdateStartTimeHour_internal = value.Hours
                FullUpdateStartTimeMinute_internal = value.Minutes
                ' EnsureSubKeyExists is called with the schedule subkey before the writes that
                ' target it. The setters that write without a schedule subkey do not call it.
                EnsureSubKeyExists(REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateStartTimeHour, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, FullUpdateStartTimeHour_internal, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateStartTimeMinute, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, FullUpdateStartTimeMinute_internal, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets the full update process start date.
    ''' </summary>
    Public Property FullUpdateStartDate() As Date
        Get
            If ISConnectorInstalled Then
                Dim resp As Integer = 0 
                ' This is the same pair of reads as FullUpdateStartTime, so both getters refresh
                ' the same shared fields.
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateStartTimeHour, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateStartTimeHour_internal = resp
                End If
                resp = 0
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateStartTimeMinute, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateStartTimeMinute_internal = resp
                End If
                Try
                    ' The stored hour and minute are placed on today's date, so the date part
                    ' changes from day to day while the time stays fixed. A stored hour of 24 or
                    ' more, or a minute of 60 or more, makes the Date constructor throw.
                    Return New Date(Microsoft.VisualBasic.DateAndTime.Today.Year, Microsoft.VisualBasic.DateAndTime.Today.Month, Microsoft.VisualBasic.DateAndTime.Today.Day, FullUpdateStartTimeHour_internal, FullUpdateStartTimeMinute_internal, 0)
                Catch ex As Exception
                    ' Returning Nothing from a Date property gives Date.MinValue, not the
                    ' DATA_DUMMY that IncrementalUpdateStartDate returns on the same kind of
                    ' failure.
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        End Get
        Set
            If IsMetadataWritable Then
                ' Only the Hour and Minute of the given date are stored and its date part is
                ' discarded, so reading back gives today's date at that time.
                FullUpdateStartTimeHour_internal = value.Hour
                FullUpdateStartTimeMinute_internal = value.Minute
                EnsureSubKeyExists(REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateStartTimeHour, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, FullUpdateStartTimeHour_internal, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateStartTimeMinute, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, FullUpdateStartTimeMinute_internal, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets the interval at which the full data update is repeated.
    ''' </summary>
    ''' <remarks>Set to Zero / None if the process is not scheduled to be repeated.</remarks>
    Public Property FullUpdateRepeatEvery() As Integer
        Get
            ' A failed read keeps the previously cached interval. The getter does not clamp, so a
            ' negative value placed in the registry by other means is returned as is.
            If ISConnectorInstalled Then
                Dim resp As Integer = 0
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateRepeatEvery, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateRepeatEvery_internal = resp
                End If
            Else
                FullUpdateRepeatEvery_internal = 0
            End If
            Return FullUpdateRepeatEvery_internal
        End Get
        Set
            If IsMetadataWritable Then
                ' Negative intervals are clamped to 0, which the remarks define as not repeated.
                ' Setting -5 stores 0, and setting 30 stores 30.
                If value >= 0 Then
                FullUpdateRepeatEvery_internal = value
                Else
                FullUpdateRepeatEvery_internal = 0
                End If
                EnsureSubKeyExists(REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateRepeatEvery, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, FullUpdateRepeatEvery_internal, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets a flag indicating if the full data update is to be performed on Mondays.
    ''' </summary>
    Public Property FullUpdateSwMon() As Boolean
        Get
            ' Each weekday flag is an independent DWord in the full-update schedule subkey. A
            ' missing value or a missing connector reads as False, meaning the day is not
            ' selected.
            If ISConnectorInstalled Then
                Dim resp As Boolean = False
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateSwMon, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateSwMon_internal = resp
                Else
                    FullUpdateSwMon_internal = False
                End If
            Else
                FullUpdateSwMon_internal = False
            End If
            Return FullUpdateSwMon_internal
        End Get
        Set
            If IsMetadataWritable Then
                ' The cache is updated before EnsureSubKeyExists and the write, so the field
                ' already holds the new value even if a later step fails. The next get re-reads
                ' the registry in any case.
                FullUpdateSwMon_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateSwMon, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets a flag indicating if the full data update is to be performed on Tuesdays.
    ''' </summary>
    Public Property FullUpdateSwTue() As Boolean
        Get
            ' None of the weekday setters consult IsFullUpdateEnabled or the other days, so any
            ' combination of the seven flags can be stored, including none at all.
            If ISConnectorInstalled Then
                Dim resp As Boolean = False
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateSwTue, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateSwTue_internal = resp
                Else
                    FullUpdateSwTue_internal = False
                End If
            Else
                FullUpdateSwTue_internal = False
            End If
            Return FullUpdateSwTue_internal
        End Get
        Set
            If IsMetadataWritable Then
                FullUpdateSwTue_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateSwTue, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets a flag indicating if the full data update is to be performed on Wednesdays.
    ''' </summary>
    Public Property FullUpdateSwWed() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim resp As Boolean = False
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateSwWed, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateSwWed_internal = resp
                Else
                    FullUpdateSwWed_internal = False
                End If
            Else
                FullUpdateSwWed_internal = False
            End If
            Return FullUpdateSwWed_internal
        End Get
        Set
            If IsMetadataWritable Then
                FullUpdateSwWed_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateSwWed, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets a flag indicating if the full data update is to be performed on Thursdays.
    ''' </summary>
    Public Property FullUpdateSwThu() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim resp As Boolean = False
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateSwThu, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateSwThu_internal = resp
                Else
                    FullUpdateSwThu_internal = False
                End If
            Else
                FullUpdateSwThu_internal = False
            End If
            Return FullUpdateSwThu_internal
        End Get
        Set
            If IsMetadataWritable Then
                FullUpdateSwThu_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateSwThu, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets a flag indicating if the full data update is to be performed on Fridays.
    ''' </summary>
    Public Property FullUpdateSwFri() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim resp As Boolean = False
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateSwFri, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateSwFri_internal = resp
                Else
                    FullUpdateSwFri_internal = False
                End If
            Else
                FullUpdateSwFri_internal = False
            End If
            Return FullUpdateSwFri_internal
        End Get
        Set
            If IsMetadataWritable Then
                FullUpdateSwFri_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateSwFri, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets a flag indicating if the full data update is to be performed on Saturdays.
    ''' </summary>
    Public Property FullUpdateSwSat() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim resp As Boolean = False
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateSwSat, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateSwSat_internal = resp
                Else
                    FullUpdateSwSat_internal = False
                End If
            Else
                FullUpdateSwSat_internal = False
            End If
            Return FullUpdateSwSat_internal
        End Get
        Set
            If IsMetadataWritable Then
                FullUpdateSwSat_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateSwSat, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets a flag indicating if the full data update is to be performed on Sundays.
    ''' </summary>
    Public Property FullUpdateSwSun() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim resp As Boolean = False
                If ReadMetadataElement(REGISTRY_VALUE_FullUpdateSwSun, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, resp) Then
                    FullUpdateSwSun_internal = resp
                Else
                    FullUpdateSwSun_internal = False
                End If
            Else
                FullUpdateSwSun_internal = False
            End If
            Return FullUpdateSwSun_internal
        End Get
        Set
            If IsMetadataWritable Then
                FullUpdateSwSun_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_FullUpdateSwSun, REGISTRY_SUBKEY_FULL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets Boolean flag indicating if the incremental update process is enabled.
    ''' </summary>
    Public Property IsIncrementalUpdateEnabled() As Boolean
        Get
            ' This follows the same caching rule as IsFullUpdateEnabled: a failed read leaves the
            ' previous flag in place. The value is written with an empty subkey argument, apart
            ' from the incremental schedule values.
            If ISConnectorInstalled Then
                Dim resp As Boolean = False
                If ReadMetadataElement(REGISTRY_VALUE_IsIncrementalUpdateEnabled, "", resp) Then
                    IsIncrementalUpdateEnabled_internal = resp
                End If
            Else
                IsIncrementalUpdateEnabled_internal = False
            End If
            Return IsIncrementalUpdateEnabled_internal
        End Get
        Set
            If IsMetadataWritable Then
                IsIncrementalUpdateEnabled_internal = value
                WriteMetadataElement(REGISTRY_VALUE_IsIncrementalUpdateEnabled, "", value, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets the Incremental Update Process start time.
    ''' </summary>
    Public Property IncrementalUpdateStartTime() As TimeSpan
        Get
            ' This getter reads the incremental schedule hour and minute into the fields it shares
            ' with IncrementalUpdateStartDate.
            If ISConnectorInstalled Then
                Dim resp As Integer = 0
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateStartTimeHour, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, resp) Then
                    IncrementalUpdateStartTimeHour_internal = resp
                End If
                resp = 0
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateStartTimeMinute, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, resp) Then
                    IncrementalUpdateStartTimeMinute_internal = resp
                End If
                Try
                    Return New TimeSpan(IncrementalUpdateStartTimeHour_internal, IncrementalUpdateStartTimeMinute_internal, 0)
                Catch ex As Exception
                    ' The fallback is a zero TimeSpan, which callers cannot tell apart from a
                    ' schedule that is really set to midnight.
                    Return New TimeSpan(0,0,0)
                End Try
            Else
                Return New TimeSpan(0,0,0)
            End If
        End Get
        Set
            If IsMetadataWritable Then
                ' As in the full-update setter, the days and seconds of the TimeSpan are
                ' discarded. For example, 26 hours (1.02:00) stores hour 2 and minute 0.
                IncrementalUpdateStartTimeHour_internal = value.Hours
                IncrementalUpdateStartTimeMinute_internal = value.Minutes
                EnsureSubKeyExists(REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateStartTimeHour, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, IncrementalUpdateStartTimeHour_internal, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateStartTimeMinute, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, IncrementalUpdateStartTimeMinute_internal, RegistryValueKind.DWord)                           
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets the incremental update process start date.
    ''' </summary>
    Public Property IncrementalUpdateStartDate() As Date
        Get
            If ISConnectorInstalled Then
                Dim resp As Integer = 0 
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateStartTimeHour, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, resp) Then
                    IncrementalUpdateStartTimeHour_internal = resp
                End If
                resp = 0
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateStartTimeMinute, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, resp) Then
                    IncrementalUpdateStartTimeMinute_internal = resp
                End If
                Try
                    ' A stored hour of 24 or more, or a minute of 60 or more, throws here and
                    ' returns DATA_DUMMY, while IncrementalUpdateStartTime rolls the same values
                    ' over. Hour 24 with minute 0 gives a one-day TimeSpan there but DATA_DUMMY
                    ' here.
                    Return New Date(Microsoft.VisualBasic.DateAndTime.Today.Year, Microsoft.VisualBasic.DateAndTime.Today.Month, Microsoft.VisualBasic.DateAndTime.Today.Day, IncrementalUpdateStartTimeHour_internal, IncrementalUpdateStartTimeMinute_internal, 0)
                Catch ex As Exception
                    Return DATA_DUMMY
                End Try
            Else
                Return DATA_DUMMY
            End If
        End Get
        Set
            If IsMetadataWritable Then
                ' Setting a date keeps only its hour and minute and overwrites the same two
                ' registry values that IncrementalUpdateStartTime uses.
                IncrementalUpdateStartTimeHour_internal = value.Hour
                IncrementalUpdateStartTimeMinute_internal = value.Minute
                EnsureSubKeyExists(REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateStartTimeHour, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, IncrementalUpdateStartTimeHour_internal, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateStartTimeMinute, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, IncrementalUpdateStartTimeMinute_internal, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets the interval at which the incremental data update is repeated.
    ''' </summary>
    Public Property IncrementalUpdateRepeatEvery() As Integer
        Get
            ' As with the full-update interval, a failed read leaves the previously cached value,
            ' and no clamping is applied on read.
            If ISConnectorInstalled Then
                Dim resp As Integer = 0
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateRepeatEvery, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, resp) Then
                    IncrementalUpdateRepeatEvery_internal = resp
                End If
            Else
                IncrementalUpdateRepeatEvery_internal = 0
            End If
            Return IncrementalUpdateRepeatEvery_internal
        End Get
        Set
            If IsMetadataWritable Then
                ' This is the same clamp as FullUpdateRepeatEvery: any negative value is stored as
                ' 0.
                If value >= 0 Then
                IncrementalUpdateRepeatEvery_internal = value
                Else
                IncrementalUpdateRepeatEvery_internal = 0
                End If
                EnsureSubKeyExists(REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateRepeatEvery, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, IncrementalUpdateRepeatEvery_internal, RegistryValueKind.DWord)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Gets or sets a flag indicating if the incremental data update is to be performed on mondays.
    ''' </summary>
    Public Property IncrementalUpdateSwMon() As Boolean
        Get
            ' This flag is stored in the incremental schedule subkey, separately from
            ' FullUpdateSwMon in the full-update subkey, so the two schedules select days
            ' independently. A missing value or a failed read gives False.
            If ISConnectorInstalled Then
                Dim resp As Boolean = False
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwMon, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, resp) Then
                    IncrementalUpdateSwMon_internal = resp
                Else
                    IncrementalUpdateSwMon_internal = False
                End If
            Else
                IncrementalUpdateSwMon_internal = False
            End If
            Return IncrementalUpdateSwMon_internal
        End Get
        Set
            If IsMetadataWritable Then
                IncrementalUpdateSwMon_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwMon, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property   
#End Region
    
End Class
