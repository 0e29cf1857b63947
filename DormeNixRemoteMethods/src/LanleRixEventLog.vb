' Writes connector log rows to a SQL Server log through a stored-procedure wrapper, to the Windows
' event log, to both, or to neither, as a shared logging mode decides for each row. Every field is
' Shared, so all instances use one set of server, database, connector server name, mode, event-log
' source and SP object. A constructor must run before WriteRow, because it creates the SP object
' once through InitializeMethod and then stores the latest connection values. ChangeLogType swaps
' the mode for all instances, and WriteRow's result reports only the database write.
#Region "IMPORTS"
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports DormeNix.Metadata.Constants

#End Region

#Region "Enumerations"


#End Region


#Region "Modulo Funzioni"
''' <summary>
''' Holds two registry path constants; being Private, they are visible only inside this module.
''' </summary>
Module ModuloFunzioni
    Private Const REGISTRY_PATH_LM_SOFTWARE = "software"
    Private Const REGISTRY_PATH_LM_SOFTWARE_WOW6432NODE = "software\wow6432node"
End Module
#End Region

''' <summary>
''' A service type whose logging state lives entirely in Shared fields, so constructing a second
''' instance with other arguments changes the target server, database, connector server name and
''' mode for the first one too.
''' </summary>
Public Class LanleRixEventLog
    Inherits System.ServiceProcess.ServiceBase

    'Variabili da riempire in inizializtemethod, che può essere chiamato una volta sola per tutta la classe.
    Private Shared LanleRixServerName_internal As String
    Private Shared LanleRixDataBaseName_internal As String
    Private Shared ConnectionTimeOut_internal As Int16
    ''' <summary>
    ''' Created once by InitializeMethod with the first timeout seen; WriteRow calls it for each
    ''' database row and reads its ErroreProcedura and DescrizioneErrore after the call.
    ''' </summary>
    Private Shared LogiXSP_internal As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Guard for InitializeMethod; nothing here resets it, so once True the SP object is never
    ''' rebuilt.
    ''' </summary>
    Private Shared SwMetodoInizializzato_internal As Boolean = False

    'Variabili globali da passare alle Stored Procedures dei ViewLog
    Private Shared ConnectorServerName_internal As String

    ''' <summary>
    ''' Decides in WriteRow which targets are written and which row types pass without WRITE_ALWAYS;
    ''' set by each constructor call and by ChangeLogType.
    ''' </summary>
    Private Shared LoggingType_internal As LoggingType

    ''' <summary>
    ''' Entries go to the "DormeNix" log on the local machine ("."). The constructor replaces this
    ''' source with the connector name, and the last constructed instance's name applies to every
    ''' instance.
    ''' </summary>
    Private Shared ApplicationEventLog_internal As New System.Diagnostics.EventLog("DormeNix", ".", DEFAULT_LOG_SOURCE)

    ''' <summary>
    ''' Source for the error entry written when the database write fails, separate from the source
    ''' the constructor assigns to ApplicationEventLog_internal.
    ''' </summary>
    Private Const DEFAULT_LOG_SOURCE = "LanleRix EventLog Engine"

    ''' <summary>
    ''' Only the first call stores the values and builds the SP object from its timeout; later calls
    ''' do nothing. So a first instance built with 30 and a second with 60 leave the SP built with
    ''' 30, even though ConnectionTimeOut_internal ends at 60.
    ''' </summary>
    Private Sub InitializeMethod(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If Not SwMetodoInizializzato_internal Then
            'Per poter chiamare la procedura solo una volta
            SwMetodoInizializzato_internal = True
            LanleRixServerName_internal = NomeServer
            LanleRixDataBaseName_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
        End If
    End Sub

    'Metodo costruttore da chiamare per inizializzare l'istanza di connessione
    Public Sub New(ByVal LanleRixServerName As String,
                   ByVal LanleRixDataBaseName As String,
                   ByVal ConnectionTimeOut As Int16,
                   ByVal ConnectorServerName As String,
                   ByVal ConnectorName As String,
                   ByVal LogType As LoggingType)

        Me.InitializeMethod(LanleRixServerName, LanleRixDataBaseName, ConnectionTimeOut)

        ' On the first call these repeat InitializeMethod's work, but on later calls they replace
        ' the server and database that WriteRow passes to the stored procedure, so the most
        ' recently constructed instance's values win.
        LanleRixServerName_internal = LanleRixServerName
        LanleRixDataBaseName_internal = LanleRixDataBaseName
        ConnectionTimeOut_internal = ConnectionTimeOut

        ' Sent with every database row; like the mode, the newest constructor call decides it for
        ' all instances.
        ConnectorServerName_internal = ConnectorServerName
        LoggingType_internal = LogType

        ApplicationEventLog_internal.Source = ConnectorName
    End Sub

    'ChangeLogType
    Public Sub ChangeLogType(ByVal LogType As LoggingType)
        ' Since the mode is Shared, the change applies to every instance from the next WriteRow
        ' call on.
        LoggingType_internal = LogType
    End Sub


    'WriteRow
    Public Function WriteRow(ByVal ConnectorGUID As Guid,
                             ByVal RowType As EventLogRowType,
                             ByVal Message As String,
                             ByVal WriteType As EventLogWriteType) As Boolean

        ' Stays False unless the database write runs and reports no error, so skipped rows and
        ' modes that write only to the Windows event log return False.
        Dim Riuscito As Boolean = False
        Dim RowDescriptor As Byte = 0
        Dim RowCode As String = ""

        Dim ScriviSuDB As Boolean = False
        Dim ScriviSuWindowsEventLog As Boolean = False

        ' Starts at the enumeration's default value; a RowType other than CRITICAL, WARNING or
        ' INFO leaves it there.
        Dim ApplicationEventLogEntryType As New Global.System.Diagnostics.EventLogEntryType
        Dim ErrorMessage As String = ""

        Select Case RowType
            Case EventLogRowType.CRITICAL
                ApplicationEventLogEntryType = EventLogEntryType.Error
            Case EventLogRowType.WARNING
                ApplicationEventLogEntryType = EventLogEntryType.Warning
            Case EventLogRowType.INFO
                ApplicationEventLogEntryType = EventLogEntryType.Information
        End Select

        ' Each mode name lists the row types it always writes and its targets (SQL, SYSTEM or
        ' both); any other row reaches those targets only when WriteType is WRITE_ALWAYS. Example:
        ' under WARNING_CRITICAL_SQL an INFO row with another WriteType leaves both flags False,
        ' so nothing is written and WriteRow returns False. A mode not listed here also leaves
        ' both flags False.
        Select Case LoggingType_internal
            Case LoggingType.CRITICAL_SQL
                ScriviSuWindowsEventLog = False
                If RowType = EventLogRowType.CRITICAL Then
                    ' Errore. Scrive su DB.
                    ScriviSuDB = True
                Else
                    If WriteType = EventLogWriteType.WRITE_ALWAYS Then
                        ' DaRegistrare. Scrive su DB.
                        ScriviSuDB = True
                    Else
                        ScriviSuDB = False
                    End If
                End If
            Case LoggingType.CRITICAL_SQL_SYSTEM
                If RowType = EventLogRowType.CRITICAL Then
                    ' Errore. Scrive su DB e in WindowsEventLog.
                    ScriviSuWindowsEventLog = True
                    ScriviSuDB = True
                Else
                    If WriteType = EventLogWriteType.WRITE_ALWAYS Then
                        ' DaRegistrare. Scrive su DB e in WindowsEventLog.
                        ScriviSuWindowsEventLog = True
                        ScriviSuDB = True
                    Else
                        ScriviSuWindowsEventLog = False
                        ScriviSuDB = False
                    End If
                End If
            Case LoggingType.CRITICAL_SYSTEM
                If RowType = EventLogRowType.CRITICAL Then
                    ' Errore. Scrive in WindowsEventLog.
                    ScriviSuWindowsEventLog = True
                Else
                    If WriteType = EventLogWriteType.WRITE_ALWAYS Then
                        ' DaRegistrare. Scrive in WindowsEventLog.
                        ScriviSuWindowsEventLog = True
                    Else
                        ScriviSuWindowsEventLog = False
                    End If
                End If
                ' Set after the inner branch so this mode never reaches the database, whatever the
                ' row type.
                ScriviSuDB = False
            Case LoggingType.WARNING_CRITICAL_SQL
                ScriviSuWindowsEventLog = False
                If RowType = EventLogRowType.CRITICAL Or RowType = EventLogRowType.WARNING Then
                    ' Errore o Avviso. Scrive su DB.
                    ScriviSuDB = True
                Else
                    If WriteType = EventLogWriteType.WRITE_ALWAYS Then
                        ' DaRegistrare. Scrive su DB.
                        ScriviSuDB = True
                    Else
                        ScriviSuDB = False
                    End If
                End If
            Case LoggingType.WARNING_CRITICAL_SQL_SYSTEM
                If RowType = EventLogRowType.CRITICAL Or RowType = EventLogRowType.WARNING Then
                    ' Errore o Avviso. Scrive su DB e in WindowsEventLog.
                    ScriviSuWindowsEventLog = True
                    ScriviSuDB = True
                Else
                    If WriteType = EventLogWriteType.WRITE_ALWAYS Then
                        ' DaRegistrare. Scrive su DB e in WindowsEventLog.
                        ScriviSuWindowsEventLog = True
                        ScriviSuDB = True
                    Else
                        ScriviSuWindowsEventLog = False
                        ScriviSuDB = False
                    End If
                End If
            Case LoggingType.WARNING_CRITICAL_SYSTEM
                If RowType = EventLogRowType.CRITICAL Or RowType = EventLogRowType.WARNING Then
                    ' Errore o Avviso. Scrive in WindowsEventLog.
                    ScriviSuWindowsEventLog = True
                Else
                    If WriteType = EventLogWriteType.WRITE_ALWAYS Then
                        ' DaRegistrare. Scrive in WindowsEventLog.
                        ScriviSuWindowsEventLog = True
                    Else
                        ScriviSuWindowsEventLog = False
                    End If
                End If
                ScriviSuDB = False
            ' The INFO_ modes write every row to their targets and ignore WriteType.
            Case LoggingType.INFO_WARNING_CRITICAL_SQL
                ' Tutto su DB.
                ScriviSuWindowsEventLog = False
                ScriviSuDB = True
            Case LoggingType.INFO_WARNING_CRITICAL_SQL_SYSTEM
                ' Tutto su DB e in WindowsEventLog.
                ScriviSuWindowsEventLog = True
                ScriviSuDB = True
            Case LoggingType.INFO_WARNING_CRITICAL_SYSTEM
                ' Tutto in WindowsEventLog.
                ScriviSuWindowsEventLog = True
                ScriviSuDB = False
        End Select

        ' Uses the server, database and connector server name stored by the latest constructor
        ' call; CByte raises an OverflowException for a RowType value outside 0 to 255.
        If ScriviSuDB Then
            LogiXSP_internal.SPConnettoreLogAggiungiLinea(LanleRixServerName_internal,
                                                          LanleRixDataBaseName_internal,
                                                          False,
                                                          ConnectorGUID,
                                                          ConnectorServerName_internal,
                                                          CByte(RowType),
                                                          Message,
                                                          RowDescriptor,
                                                          RowCode)


            ' On failure an Error entry goes out under DEFAULT_LOG_SOURCE with the system's
            ' message, the connection values, the row type number and the original message, even
            ' in modes that exclude the Windows event log.
            If LogiXSP_internal.ErroreProcedura Then
                ErrorMessage = My.Resources.Impossibile_scrivere_nel_log_di_SQL_Server & ". " &
                    My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " &
                    LogiXSP_internal.DescrizioneErrore
                ErrorMessage &= ". LanleRixServerName: " & LanleRixServerName_internal & ", LanleRixDatabaseName: " & LanleRixDataBaseName_internal & ", ConnectorServerName: " & ConnectorServerName_internal
                ErrorMessage &= ", RowType: " & CByte(RowType) & ", Message: " & Message
                System.Diagnostics.EventLog.WriteEntry(DEFAULT_LOG_SOURCE, ErrorMessage, EventLogEntryType.Error)
            End If
            ' The result reflects only the database write; the Windows event log write that may
            ' follow cannot change it.
            Riuscito = Not LogiXSP_internal.ErroreProcedura
        End If

        ' The Windows event log is written only when the mode includes it. Exceptions from that
        ' write are swallowed and never change the return value.
        If ScriviSuWindowsEventLog Then
            Try
                ApplicationEventLog_internal.WriteEntry(Message, ApplicationEventLogEntryType)
            Catch ex As Exception

            End Try
        End If

        Return Riuscito
    End Function

End Class
