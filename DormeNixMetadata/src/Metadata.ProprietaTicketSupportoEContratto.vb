' Reads and writes six per-task Guid settings, kept as registry values under the subkey Tasks\
' followed by the task's TASK_UNIQUE_KEY, with each property indexed by TaskCode into
' ConnectorTasks_internal. Every getter reads the stored text with ReadMetadataElement and parses
' it as a Guid. It returns GUID_NULLO when the connector is not installed, the read returns False
' or the text does not parse, and then copies the result into the matching field of the task
' entry. Every setter acts only when IsMetadataWritable holds: it updates that field, calls
' EnsureTaskSubKeyExists for the task key and then writes the value with RegistryValueKind.String.
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures
Partial Public Class Metadata

#Region "Proprietà dei Task"
    ''' <summary>
    ''' Each value name is used by both the getter and the setter of its property, so renaming a
    ''' constant moves reads and writes together.
    ''' </summary>
    Private Const REGISTRY_VALUE_TicketSIDTipoGruppoSupporto2 As String = "TicketSIDTipoGruppoSupporto2"
    Private Const REGISTRY_VALUE_TicketSIDGruppoSupporto As String = "TicketSIDGruppoSupporto"
    Private Const REGISTRY_VALUE_TicketSIDFornitoreSupporto As String = "TicketSIDFornitoreSupporto"
    Private Const REGISTRY_VALUE_TicketSIDContratto As String = "TicketSIDContratto"
    Private Const REGISTRY_VALUE_TicketSIDPriorità As String = "TicketSIDPriorità"
    Private Const REGISTRY_VALUE_TicketSIDCopertura As String = "TicketSIDCopertura"
#End Region

    ''' <summary>
    ''' TaskCode must be a valid index into ConnectorTasks_internal, because both accessors use that
    ''' entry before any check on the stored value.
    ''' </summary>
    Public Property TicketSIDTipoGruppoSupporto2(ByVal TaskCode As Integer) As Guid
        Get
            Dim strValue As String = ""
            Dim Result As Guid
            ' With no connector installed, the registry is not consulted and the result is
            ' GUID_NULLO.
            If ISConnectorInstalled Then
                ' strValue is used only when ReadMetadataElement returns True; for task key K the
                ' value is looked up under Tasks\K.
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDTipoGruppoSupporto2, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, strValue) Then
                    Try
                        ' Text that New Guid cannot parse, for example abc, raises an exception
                        ' that is caught, so the getter yields GUID_NULLO instead of failing.
                        Result = New Guid(strValue)
                    Catch ex As Exception
                        Result = GUID_NULLO
                    End Try
                Else
                    Result = GUID_NULLO
                End If
            Else
                Result = GUID_NULLO
            End If
            ' Every read overwrites the cached field, including with GUID_NULLO, so a fallback
            ' result replaces whatever the setter or an earlier read had stored there.
            ConnectorTasks_internal(TaskCode).TicketSIDTipoGruppoSupporto2 = Result
            Return Result
        End Get
        Set(ByVal value As Guid)
            ' When metadata is not writable, the assignment is silently dropped and neither the
            ' cached field nor the registry changes.
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDTipoGruppoSupporto2 = value
                ' The task subkey is ensured before writing, so the first assignment for a task
                ' whose subkey is not there yet still has a key to go into.
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                ' Stored as a string value, the form the getter turns back into a Guid with New
                ' Guid.
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDTipoGruppoSupporto2, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same read, fallback and cache pattern as TicketSIDTipoGruppoSupporto2, bound to the
    ''' TicketSIDGruppoSupporto value name and task field.
    ''' </summary>
    Public Property TicketSIDGruppoSupporto(ByVal TaskCode As Integer) As Guid
        Get
            Dim strValue As String = ""
            Dim Result As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDGruppoSupporto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, strValue) Then
                    Try
                        Result = New Guid(strValue)
                    Catch ex As Exception
                        Result = GUID_NULLO
                    End Try
                Else
                    Result = GUID_NULLO
                End If
            Else
                Result = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDGruppoSupporto = Result
            Return Result
        End Get
        Set(ByVal value As Guid)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDGruppoSupporto = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDGruppoSupporto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern for TicketSIDFornitoreSupporto; the value name constant and the task field must
    ''' stay paired in both accessors.
    ''' </summary>
    Public Property TicketSIDFornitoreSupporto(ByVal TaskCode As Integer) As Guid
        Get
            Dim strValue As String = ""
            Dim Result As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDFornitoreSupporto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, strValue) Then
                    Try
                        Result = New Guid(strValue)
                    Catch ex As Exception
                        Result = GUID_NULLO
                    End Try
                Else
                    Result = GUID_NULLO
                End If
            Else
                Result = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDFornitoreSupporto = Result
            Return Result
        End Get
        Set(ByVal value As Guid)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDFornitoreSupporto = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDFornitoreSupporto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern for TicketSIDContratto; a stored value that does not parse, or a read that
    ''' returns False, comes back as GUID_NULLO.
    ''' </summary>
    Public Property TicketSIDContratto(ByVal TaskCode As Integer) As Guid
        Get
            Dim strValue As String = ""
            Dim Result As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDContratto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, strValue) Then
                    Try
                        Result = New Guid(strValue)
                    Catch ex As Exception
                        Result = GUID_NULLO
                    End Try
                Else
                    Result = GUID_NULLO
                End If
            Else
                Result = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDContratto = Result
            Return Result
        End Get
        Set(ByVal value As Guid)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDContratto = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDContratto, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern for TicketSIDPriorità; the accented value name is written and read through the
    ''' same constant, so both accessors use the same name.
    ''' </summary>
    Public Property TicketSIDPriorità(ByVal TaskCode As Integer) As Guid
        Get
            Dim strValue As String = ""
            Dim Result As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDPriorità, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, strValue) Then
                    Try
                        Result = New Guid(strValue)
                    Catch ex As Exception
                        Result = GUID_NULLO
                    End Try
                Else
                    Result = GUID_NULLO
                End If
            Else
                Result = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDPriorità = Result
            Return Result
        End Get
        Set(ByVal value As Guid)
            If IsMetadataWritable Then
                ConnectorTasks_internal(TaskCode).TicketSIDPriorità = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDPriorità, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern for TicketSIDCopertura, the last of the six per-task settings in this part of
    ''' the class.
    ''' </summary>
    Public Property TicketSIDCopertura(ByVal TaskCode As Integer) As Guid
        Get
            Dim strValue As String = ""
            Dim Result As Guid
            If ISConnectorInstalled Then
                If ReadMetadataElement(REGISTRY_VALUE_TicketSIDCopertura, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, strValue) Then
                    Try
                        Result = New Guid(strValue)
                    Catch ex As Exception
                        Result = GUID_NULLO
                    End Try
                Else
                    Result = GUID_NULLO
                End If
            Else
                Result = GUID_NULLO
            End If
            ConnectorTasks_internal(TaskCode).TicketSIDCopertura = Result
            Return Result
        End Get
        Set(ByVal value As Guid)
            If IsMetadataWritable Then
                ' As in the other setters, the cached field is updated before the registry write,
                ' so it already holds the new value if the write that follows does not complete.
                ConnectorTasks_internal(TaskCode).TicketSIDCopertura = value
                EnsureTaskSubKeyExists(ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY)
                WriteMetadataElement(REGISTRY_VALUE_TicketSIDCopertura, "Tasks\" & ConnectorTasks_internal(TaskCode).TASK_UNIQUE_KEY, value, RegistryValueKind.String)
            End If
        End Set
    End Property
End Class
