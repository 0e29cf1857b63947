' Keeps the incremental-update weekday flags and the per-task scheduling settings of Metadata in
' the registry, with an in-memory copy alongside. Each persisted getter reads the registry again
' on every call when ISConnectorInstalled is true and stores what it reads into a backing field or
' into an element of ConnectorTasks_internal. A missing value, or a connector that is not
' installed, gives a default: False, 0, DATA_DUMMY or a zero TimeSpan. Setters act only when
' IsMetadataWritable is true; they update the copy, make sure the subkey exists, then write a
' DWord. Task members take an integer index into ConnectorTasks_internal, so that array must be
' filled before any of them is used.
Imports LanleRix.StoredProcedures
Imports Microsoft.Win32

Partial Public Class Metadata
    ''' <summary>
    ''' The Tuesday flag of the global incremental-update schedule. The getter never returns the
    ''' cached field on its own, because it always reads the registry again first. When
    ''' IsMetadataWritable is False the setter does nothing: it raises no error and leaves the
    ''' cached field as it was.
    ''' </summary>
    Public Property IncrementalUpdateSwTue() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                ' RegValue is used only when the read reports success; otherwise the flag falls
                ' back to False below.
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwTue, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, RegValue) Then
                    IncrementalUpdateSwTue_internal = RegValue
                Else
                    IncrementalUpdateSwTue_internal = False
                End If
            Else
                ' Without the connector the registry is not consulted at all, so the flag reads as
                ' False even if a value is stored.
                IncrementalUpdateSwTue_internal = False
            End If
            Return IncrementalUpdateSwTue_internal
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                IncrementalUpdateSwTue_internal = value
                ' The schedule subkey is created before the write, so the write always has a key
                ' to go into.
                EnsureSubKeyExists(REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE)
                ' The Boolean is stored as a DWord; ReadMetadataElement reads it back into a
                ' Boolean in the getter.
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwTue, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Wednesday flag works like the Tuesday one: it reads from the schedule subkey, falls back
    ''' to False, and is written only when metadata is writable.
    ''' </summary>
    Public Property IncrementalUpdateSwWed() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                ' A failed read resets the cached Wednesday flag to False rather than keeping an
                ' earlier value.
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwWed, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, RegValue) Then
                    IncrementalUpdateSwWed_internal = RegValue
                Else
                    IncrementalUpdateSwWed_internal = False
                End If
            Else
                IncrementalUpdateSwWed_internal = False
            End If
            Return IncrementalUpdateSwWed_internal
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                IncrementalUpdateSwWed_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwWed, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Thursday flag follows the same read, default and write pattern as the other weekday
    ''' schedule flags.
    ''' </summary>
    Public Property IncrementalUpdateSwThu() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwThu, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, RegValue) Then
                    IncrementalUpdateSwThu_internal = RegValue
                Else
                    IncrementalUpdateSwThu_internal = False
                End If
            Else
                IncrementalUpdateSwThu_internal = False
            End If
            Return IncrementalUpdateSwThu_internal
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                IncrementalUpdateSwThu_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwThu, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Friday flag follows the same pattern; its value name is
    ''' REGISTRY_VALUE_IncrementalUpdateSwFri under the shared schedule subkey.
    ''' </summary>
    Public Property IncrementalUpdateSwFri() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwFri, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, RegValue) Then
                    IncrementalUpdateSwFri_internal = RegValue
                Else
                    IncrementalUpdateSwFri_internal = False
                End If
            Else
                IncrementalUpdateSwFri_internal = False
            End If
            Return IncrementalUpdateSwFri_internal
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                IncrementalUpdateSwFri_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwFri, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Saturday flag follows the same pattern and shares the schedule subkey with the other
    ''' days.
    ''' </summary>
    Public Property IncrementalUpdateSwSat() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwSat, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, RegValue) Then
                    IncrementalUpdateSwSat_internal = RegValue
                Else
                    IncrementalUpdateSwSat_internal = False
                End If
            Else
                IncrementalUpdateSwSat_internal = False
            End If
            Return IncrementalUpdateSwSat_internal
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                IncrementalUpdateSwSat_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwSat, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Sunday flag follows the same pattern; each day is a separate DWord value, so changing
    ''' one day leaves the others alone.
    ''' </summary>
    Public Property IncrementalUpdateSwSun() As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwSun, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, RegValue) Then
                    IncrementalUpdateSwSun_internal = RegValue
                Else
                    IncrementalUpdateSwSun_internal = False
                End If
            Else
                IncrementalUpdateSwSun_internal = False
            End If
            Return IncrementalUpdateSwSun_internal
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                IncrementalUpdateSwSun_internal = value
                EnsureSubKeyExists(REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE)
                WriteMetadataElement(REGISTRY_VALUE_IncrementalUpdateSwSun, REGISTRY_SUBKEY_INCREMENTAL_UPDATE_SCHEDULE, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns a count held on its own. Nothing in this file keeps it in step with the length of
    ''' ConnectorTasks_internal, so assigning ConnectorTasks does not change it.
    ''' </summary>
    Public ReadOnly Property NumberOfConnectorTasks() As Integer
        Get
            Return NumberOfConnectorTasks_internal
        End Get
    End Property

    ''' <summary>
    ''' The setter replaces the whole array reference. Every indexed task property below indexes
    ''' into whichever array is current at the time of the call.
    ''' </summary>
    Public Property ConnectorTasks() As OpenConnectorTask()
        Get
            Return ConnectorTasks_internal
        End Get
        Set(value As OpenConnectorTask())
            ConnectorTasks_internal = value
        End Set
    End Property

#Region "Task Enabled"
    ''' <summary>
    ''' This is the default property, so metadata(i) means IsTaskEnabled(i). Ticket is an array
    ''' index: an index outside ConnectorTasks_internal throws IndexOutOfRangeException before any
    ''' registry access.
    ''' </summary>
    Default Public Property IsTaskEnabled(Ticket As Integer) As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                ' Per-task values live under a subkey built as "Tasks\" followed by the task's
                ' TASK_UNIQUE_KEY, so each task keeps its own set of values.
                If ReadMetadataElement(REGISTRY_VALUE_IsTaskEnabled, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(Ticket).IsTaskEnabled = RegValue
                Else
                    ConnectorTasks_internal(Ticket).IsTaskEnabled = False 'Tasks are disabled by default
                End If
            Else
                ConnectorTasks_internal(Ticket).IsTaskEnabled = False 'If the connector is not installed the tasks are disabled.
            End If
            Return ConnectorTasks_internal(Ticket).IsTaskEnabled
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                ConnectorTasks_internal(Ticket).IsTaskEnabled = value
                ' The task subkey goes through EnsureTaskSubKeyExists rather than
                ' EnsureSubKeyExists; it takes only the unique key, while the write itself adds
                ' the "Tasks\" prefix.
                EnsureTaskSubKeyExists(ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_IsTaskEnabled, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' This is a fixed property of the task, read from the in-memory element; it is never read from
    ''' or written to the registry.
    ''' </summary>
    Public ReadOnly Property TASK_MUST_RUN_ALONE(Task As Integer) As Boolean
        Get
            Return ConnectorTasks_internal(Task).TASK_MUST_RUN_ALONE
        End Get
    End Property

    ''' <summary>
    ''' The running state is held only in memory. It is not persisted, so it does not survive the
    ''' process and is not shared with other processes.
    ''' </summary>
    Public Property IsTaskRunning(Task As Integer) As Boolean
        Get
            Return ConnectorTasks_internal(Task).IsTaskRunning
        End Get
        Set(value As Boolean)
            ConnectorTasks_internal(Task).IsTaskRunning = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the TASK_DESCRIPTION of the first running task in array order, or an empty string
    ''' when no task is running, so callers test the result for emptiness rather than for True. Exit
    ''' For keeps the first match even if several tasks are flagged as running.
    ''' </summary>
    Public ReadOnly Property IsAnyTaskRunning As String
        Get
            Dim TaskName As String = ""
            For Each ConnectorTask As OpenConnectorTask In ConnectorTasks_internal
                If ConnectorTask.IsTaskRunning Then
                    TaskName = ConnectorTask.TASK_DESCRIPTION
                    Exit For
                End If
            Next
            Return TaskName
        End Get
    End Property

    ''' <summary>
    ''' Read-only description taken from the in-memory task element.
    ''' </summary>
    Public ReadOnly Property TASK_DESCRIPTION(Task As Integer) As String
        Get
            Return ConnectorTasks_internal(Task).TASK_DESCRIPTION
        End Get
    End Property

    ''' <summary>
    ''' Read-only flag taken from the in-memory task element; no registry access.
    ''' </summary>
    Public ReadOnly Property IS_TASK_SCHEDULABLE(Task As Integer) As Boolean
        Get
            Return ConnectorTasks_internal(Task).IS_TASK_SCHEDULABLE
        End Get
    End Property

    ''' <summary>
    ''' The next run time lives only in memory. The getter returns whatever the setter last stored,
    ''' with no registry fallback.
    ''' </summary>
    Public Property TaskNextRunTime(Task As Integer) As DateTime
        Get
            Return ConnectorTasks_internal(Task).TaskNextRunTime
        End Get
        Set(value As DateTime)
            ConnectorTasks_internal(Task).TaskNextRunTime = value
        End Set
    End Property

    ''' <summary>
    ''' The last run time is stored as five separate DWord values: year, month, day, hour and
    ''' minute. A date is built only when all five reads succeed, and seconds are always 0. If any
    ''' one of the five is missing, the result is DATA_DUMMY.
    ''' </summary>
    Public Property TaskLastRunTime(Ticket As Integer) As DateTime
        Get
            Dim RegValueYear As Integer
            Dim RegValueMonth As Integer
            Dim RegValueDay As Integer
            Dim RegValueHour As Integer
            Dim RegValueMinute As Integer
            If ISConnectorInstalled Then
                ' The nested Ifs stop at the first failed read, so later components are not read
                ' once one is missing.
                If ReadMetadataElement(REGISTRY_VALUE_TaskLastRunTimeYear, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, RegValueYear) Then
                    If ReadMetadataElement(REGISTRY_VALUE_TaskLastRunTimeMonth, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, RegValueMonth) Then
                        If ReadMetadataElement(REGISTRY_VALUE_TaskLastRunTimeDay, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, RegValueDay) Then
                            If ReadMetadataElement(REGISTRY_VALUE_TaskLastRunTimeHour, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, RegValueHour) Then
                                If ReadMetadataElement(REGISTRY_VALUE_TaskLastRunTimeMinute, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, RegValueMinute) Then
                                    Try
                                        ' Five values that each read fine can still make an
                                        ' impossible date. For example, month 2 with day 30, or
                                        ' month 13, makes the Date constructor throw
                                        ' ArgumentOutOfRangeException, which is caught here.
                                        ConnectorTasks_internal(Ticket).TaskLastRunTime = New Date(RegValueYear, RegValueMonth, RegValueDay, RegValueHour, RegValueMinute, 0)
                                    Catch ex As Exception
                                        ConnectorTasks_internal(Ticket).TaskLastRunTime = DATA_DUMMY
                                    End Try
                                Else
                                    ConnectorTasks_internal(Ticket).TaskLastRunTime = DATA_DUMMY
                                End If
                            Else
                                ConnectorTasks_internal(Ticket).TaskLastRunTime = DATA_DUMMY
                            End If
                        Else
                            ConnectorTasks_internal(Ticket).TaskLastRunTime = DATA_DUMMY
                        End If
                    Else
                        ConnectorTasks_internal(Ticket).TaskLastRunTime = DATA_DUMMY
                    End If
                Else
                    ConnectorTasks_internal(Ticket).TaskLastRunTime = DATA_DUMMY
                End If
            Else
                ' Without the connector the stored components are ignored and DATA_DUMMY is
                ' returned.
                ConnectorTasks_internal(Ticket).TaskLastRunTime = DATA_DUMMY
            End If
            Return ConnectorTasks_internal(Ticket).TaskLastRunTime
        End Get
        Set(value As DateTime)
            If IsMetadataWritable Then
                ' The cache keeps the full value, seconds included, but only up to the minute is
                ' persisted. The next get rebuilds the time with seconds 0, so a time of 10:15:42
                ' reads back as 10:15:00.
                ConnectorTasks_internal(Ticket).TaskLastRunTime = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY)
                ' The components are written one at a time, in order. A getter running between
                ' these writes can pair new and old components.
                WriteMetadataElement(REGISTRY_VALUE_TaskLastRunTimeYear, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value.Year, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_TaskLastRunTimeMonth, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value.Month, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_TaskLastRunTimeDay, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value.Day, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_TaskLastRunTimeHour, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value.Hour, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_TaskLastRunTimeMinute, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value.Minute, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whether the task is scheduled is read from the task subkey, and a missing value means False.
    ''' </summary>
    Public Property IsTaskScheduled(Ticket As Integer) As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_IsTaskScheduled, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(Ticket).IsTaskScheduled = RegValue
                Else
                    ConnectorTasks_internal(Ticket).IsTaskScheduled = False
                End If
            Else
                ConnectorTasks_internal(Ticket).IsTaskScheduled = False
            End If
            Return ConnectorTasks_internal(Ticket).IsTaskScheduled
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                ' The cache is updated before the write, so the copy already has the new value
                ' even if the registry write then fails.
                ConnectorTasks_internal(Ticket).IsTaskScheduled = value 'Make sure the variable is always in sync
                EnsureTaskSubKeyExists(ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_IsTaskScheduled, "Tasks\" & ConnectorTasks_internal(Ticket).TASK_UNIQUE_KEY, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only flag taken from the in-memory task element.
    ''' </summary>
    Public ReadOnly Property TASK_CREATES_A_TICKET(Task As Integer) As Boolean
        Get
            Return ConnectorTasks_internal(Task).TASK_CREATES_A_TICKET
        End Get
    End Property

    ''' <summary>
    ''' The start time is built from separate hour and minute DWord values. Unlike the other
    ''' getters, a failed read keeps the hour or minute already cached on the task instead of
    ''' resetting it to 0.
    ''' </summary>
    Public Property TaskStartTime(TaskCode As Integer) As TimeSpan
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Integer = 0
                ' When the hour read fails, TaskStartTimeHour keeps whatever the task element
                ' already held.
                If ReadMetadataElement(REGISTRY_VALUE_TaskStartTimeHour, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(TaskCode).TaskStartTimeHour = RegValue
                End If
                ' RegValue is reset between the two reads so that the minute read starts from 0
                ' rather than from the hour.
                RegValue = 0
                If ReadMetadataElement(REGISTRY_VALUE_TaskStartTimeMinute, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(TaskCode).TaskStartTimeMinute = RegValue
                End If
                Try
                    ' The TimeSpan constructor normalises values outside the clock range rather
                    ' than rejecting them. For example, hour 9 with minute 75 gives 10:15, and
                    ' hour 25 gives one day and one hour. Only a total beyond the TimeSpan range
                    ' throws and falls back to zero.
                    TaskStartTime = New TimeSpan(ConnectorTasks_internal(TaskCode).TaskStartTimeHour, ConnectorTasks_internal(TaskCode).TaskStartTimeMinute, 0)
                Catch ex As Exception
                    TaskStartTime = New TimeSpan(0, 0, 0)
                End Try
            Else
                TaskStartTime = New TimeSpan(0, 0, 0)
            End If
            ' Assigning to TaskStartTime inside the getter sets its return value. The same value
            ' is also copied into the task's TaskStartTime field.
            ConnectorTasks_internal(TaskCode).TaskStartTime = TaskStartTime
        End Get
        Set(value As TimeSpan)
            If IsMetadataWritable Then
                ' Only the Hours and Minutes parts are kept, so days and seconds are dropped. For
                ' example, 1.02:30:45 is stored as hour 2 and minute 30, and it reads back as
                ' 02:30.
                ConnectorTasks_internal(TaskCode).TaskStartTimeHour = value.Hours
                ConnectorTasks_internal(TaskCode).TaskStartTimeMinute = value.Minutes
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TaskStartTimeHour, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value.Hours, RegistryValueKind.DWord)
                WriteMetadataElement(REGISTRY_VALUE_TaskStartTimeMinute, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value.Minutes, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The repeat interval is stored as one DWord under the task subkey; a missing value, or no
    ''' connector, gives 0.
    ''' </summary>
    Public Property TaskRepeatEvery(TaskCode As Integer) As Integer
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Integer
                If ReadMetadataElement(REGISTRY_VALUE_TaskRepeatEvery, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(TaskCode).TaskRepeatEvery = RegValue
                Else
                    ' A failed read resets the cached interval to 0 rather than keeping an earlier
                    ' value.
                    ConnectorTasks_internal(TaskCode).TaskRepeatEvery = 0
                End If
            Else
                ConnectorTasks_internal(TaskCode).TaskRepeatEvery = 0
            End If
            Return ConnectorTasks_internal(TaskCode).TaskRepeatEvery
        End Get
        Set(value As Integer)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TaskRepeatEvery = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TaskRepeatEvery, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Monday flag of this task's own weekday schedule. It is stored under the task subkey,
    ''' apart from the global incremental-update weekday flags above.
    ''' </summary>
    Public Property TaskSwMon(TaskCode As Integer) As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_TaskSwMon, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(TaskCode).TaskSwMon = RegValue
                Else
                    ConnectorTasks_internal(TaskCode).TaskSwMon = False
                End If
            Else
                ConnectorTasks_internal(TaskCode).TaskSwMon = False
            End If
            Return ConnectorTasks_internal(TaskCode).TaskSwMon
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TaskSwMon = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TaskSwMon, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The per-task Tuesday flag uses the same read, default False and write pattern as TaskSwMon.
    ''' </summary>
    Public Property TaskSwTue(TaskCode As Integer) As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_TaskSwTue, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(TaskCode).TaskSwTue = RegValue
                Else
                    ConnectorTasks_internal(TaskCode).TaskSwTue = False
                End If
            Else
                ConnectorTasks_internal(TaskCode).TaskSwTue = False
            End If
            Return ConnectorTasks_internal(TaskCode).TaskSwTue
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TaskSwTue = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TaskSwTue, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The per-task Wednesday flag follows the same pattern; each weekday is its own DWord value in
    ''' the task subkey.
    ''' </summary>
    Public Property TaskSwWed(TaskCode As Integer) As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_TaskSwWed, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(TaskCode).TaskSwWed = RegValue
                Else
                    ConnectorTasks_internal(TaskCode).TaskSwWed = False
                End If
            Else
                ConnectorTasks_internal(TaskCode).TaskSwWed = False
            End If
            Return ConnectorTasks_internal(TaskCode).TaskSwWed
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TaskSwWed = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TaskSwWed, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The per-task Thursday flag follows the same pattern; a failed read resets the cached flag to
    ''' False.
    ''' </summary>
    Public Property TaskSwThu(TaskCode As Integer) As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_TaskSwThu, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(TaskCode).TaskSwThu = RegValue
                Else
                    ConnectorTasks_internal(TaskCode).TaskSwThu = False
                End If
            Else
                ConnectorTasks_internal(TaskCode).TaskSwThu = False
            End If
            Return ConnectorTasks_internal(TaskCode).TaskSwThu
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TaskSwThu = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TaskSwThu, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The per-task Friday flag follows the same pattern; it is written only when metadata is
    ''' writable.
    ''' </summary>
    Public Property TaskSwFri(TaskCode As Integer) As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_TaskSwFri, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(TaskCode).TaskSwFri = RegValue
                Else
                    ConnectorTasks_internal(TaskCode).TaskSwFri = False
                End If
            Else
                ConnectorTasks_internal(TaskCode).TaskSwFri = False
            End If
            Return ConnectorTasks_internal(TaskCode).TaskSwFri
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TaskSwFri = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TaskSwFri, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The per-task Saturday flag follows the same pattern as the other per-task weekday flags.
    ''' </summary>
    Public Property TaskSwSat(TaskCode As Integer) As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_TaskSwSat, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(TaskCode).TaskSwSat = RegValue
                Else
                    ConnectorTasks_internal(TaskCode).TaskSwSat = False
                End If
            Else
                ConnectorTasks_internal(TaskCode).TaskSwSat = False
            End If
            Return ConnectorTasks_internal(TaskCode).TaskSwSat
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TaskSwSat = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TaskSwSat, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The per-task Sunday flag follows the same pattern. Setting it creates the task subkey if
    ''' needed, then writes only this one day's value.
    ''' </summary>
    Public Property TaskSwSun(TaskCode As Integer) As Boolean
        Get
            If ISConnectorInstalled Then
                Dim RegValue As Boolean
                If ReadMetadataElement(REGISTRY_VALUE_TaskSwSun, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, RegValue) Then
                    ConnectorTasks_internal(TaskCode).TaskSwSun = RegValue
                Else
                    ConnectorTasks_internal(TaskCode).TaskSwSun = False
                End If
            Else
                ConnectorTasks_internal(TaskCode).TaskSwSun = False
            End If
            Return ConnectorTasks_internal(TaskCode).TaskSwSun
        End Get
        Set(value As Boolean)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TaskSwSun = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TaskSwSun, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.DWord)
            End If
        End Set
    End Property

End Class
