' Decides, for each log line, whether to record it in a SQL Server log table through the LanleRix
' stored procedures, in the Windows event log of the hosting service, or in both. The constructor
' fixes the server, database, timeout, connector server name and logging level, and CambiaTipoLog
' can replace the level later. ScriviRigaLog combines that level with the line's severity and a
' force flag to choose the targets, then writes each chosen one. A failed SQL write is reported to
' the event log rather than to the caller.
Imports LanleRix.StoredProcedures
Imports System.ServiceProcess

Public Class LogEventi
    Inherits ServiceBase

    Private NomeServerLanleRix As String
    Private NomeDataBase As String
    ''' <summary>
    ''' Used for the SP object that ScriviRigaLog builds on every call.
    ''' </summary>
    Private ConnectionTimeOut As Short

    ''' <summary>
    ''' Written as the connector server column of every SQL log line, and repeated in the
    ''' SQL-failure report.
    ''' </summary>
    Private NomeServerConnettore As String
    Private VersioneDataBase As Version

    Private TipoLogEventi As TipoLogging


    Sub New(ServerSQL As String, DataBase As String, ConnTimeOut As Short, ServerConnettore As String, TipoLog As TipoLogging)
        Dim SP1 As New SP(ConnTimeOut)

        NomeServerLanleRix = ServerSQL
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        'recupero/aggiorno la versione del DataBase 
        VersioneDataBase = SP1.VersioneRidottaDatabase(NomeServerLanleRix, NomeDataBase)

        NomeServerConnettore = ServerConnettore

        TipoLogEventi = TipoLog
        ' Every WriteEntry in ScriviRigaLog, including the SQL-failure report, goes out under this
        ' source.
        MyBase.EventLog.Source = "LanleRix Connector for Microsoft SCCM"

    End Sub

    ''' <summary>
    ''' Takes effect on the next ScriviRigaLog call, because the level is read again on each call.
    ''' </summary>
    Sub CambiaTipoLog(TipoLog As TipoLogging)
        TipoLogEventi = TipoLog
    End Sub

    ''' <summary>
    ''' Returns True only when the SQL write was chosen and the stored procedure reported no error,
    ''' so a line sent only to the event log, or to no target, returns False. SwScriviComunque sends
    ''' a line to the current level's targets even when its severity is below that level's
    ''' threshold. It changes nothing at the INFO levels, which already write every line.
    ''' </summary>
    Overloads Function ScriviRigaLog(Indent As Byte, TipoEvento As TipoRigaLog, StringaRiga As String, TipoOggetto As TipoOggettoRigaLog, NomeOggetto As String, SwScriviComunque As Boolean) As Boolean

        Dim ValoreDiRitorno As Boolean = False
        Dim TipoEventoSQL As Byte
        ' A new SP object is built on each call from the stored server, database and timeout, so
        ' nothing is kept between lines.
        Dim SP1 As New SP(NomeServerLanleRix, NomeDataBase, ConnectionTimeOut)
        Dim SWSCRIVISQL As Boolean = False
        Dim SWSCRIVISYSTEM As Boolean = False
        Dim TipoEventoLog As EventLogEntryType
        Dim MSGErroreSQL As String = ""

        ' The same byte chooses the event-log entry type below and is also passed as the event
        ' type column to the SQL procedure. Values other than 0, 1 and 2 leave TipoEventoLog at
        ' its default value.
        TipoEventoSQL = TipoEvento
        Select Case TipoEventoSQL
            Case 2
                TipoEventoLog = EventLogEntryType.Error
            Case 1
                TipoEventoLog = EventLogEntryType.Warning
            Case 0
                TipoEventoLog = EventLogEntryType.Information
        End Select


        ' Each level decides the SQL and event-log targets on its own. If no level matches,
        ' both stay False and no line is written.
        Select Case TipoLogEventi
            Case TipoLogging.TIPO_CRITICAL_SQL
                SWSCRIVISYSTEM = False

                If TipoEvento = TipoRigaLog.TIPO_CRITICAL Then
                    SWSCRIVISQL = True
                Else
                    If SwScriviComunque Then
                        SWSCRIVISQL = True
                    Else
                        SWSCRIVISQL = False
                    End If
                End If
            Case TipoLogging.TIPO_CRITICAL_SQL_SYSTEM
                'SOLO SCRITTURA IN SQL E WIN EVENT DEGLI EVENTI ERROR
                If TipoEvento = TipoRigaLog.TIPO_CRITICAL Then
                    SWSCRIVISYSTEM = True
                    SWSCRIVISQL = True
                Else
                    If SwScriviComunque Then
                        SWSCRIVISYSTEM = True
                        SWSCRIVISQL = True
                    Else
                        SWSCRIVISYSTEM = False
                        SWSCRIVISQL = False
                    End If
                End If
            Case TipoLogging.TIPO_CRITICAL_SYSTEM
                'SOLO SCRITTURA WIN EVENT DEGLI EVENTI ERROR
                If TipoEvento = TipoRigaLog.TIPO_CRITICAL Then
                    SWSCRIVISYSTEM = True
                Else
                    If SwScriviComunque Then
                        SWSCRIVISYSTEM = True
                    Else
                        SWSCRIVISYSTEM = False
                    End If
                End If


                SWSCRIVISQL = False
            ' The WARNING levels accept both critical and warning lines, while the CRITICAL levels
            ' above accept only critical ones.
            Case TipoLogging.TIPO_WARNING_CRITICAL_SQL
                SWSCRIVISYSTEM = False

                If TipoEvento = TipoRigaLog.TIPO_CRITICAL Or TipoEvento = TipoRigaLog.TIPO_WARNING Then
                    SWSCRIVISQL = True
                Else
                    If SwScriviComunque Then
                        SWSCRIVISQL = True
                    Else
                        SWSCRIVISQL = False
                    End If
                End If

            Case TipoLogging.TIPO_WARNING_CRITICAL_SQL_SYSTEM
                If TipoEvento = TipoRigaLog.TIPO_CRITICAL Or TipoEvento = TipoRigaLog.TIPO_WARNING Then
                    SWSCRIVISYSTEM = True
                    SWSCRIVISQL = True
                Else
                    If SwScriviComunque Then
                        SWSCRIVISYSTEM = True
                        SWSCRIVISQL = True
                    Else
                        SWSCRIVISYSTEM = False
                        SWSCRIVISQL = False
                    End If
                End If

            ' Example: a TIPO_WARNING line with SwScriviComunque False goes only to the event log
            ' here, and the function returns False. Under TIPO_WARNING_CRITICAL_SQL the same line
            ' goes only to SQL.
            Case TipoLogging.TIPO_WARNING_CRITICAL_SYSTEM
                If TipoEvento = TipoRigaLog.TIPO_CRITICAL Or TipoEvento = TipoRigaLog.TIPO_WARNING Then
                    SWSCRIVISYSTEM = True
                Else
                    If SwScriviComunque Then
                        SWSCRIVISYSTEM = True
                    Else
                        SWSCRIVISYSTEM = False
                    End If
                End If
                SWSCRIVISQL = False
            ' The INFO levels ignore both severity and the force flag, because their targets are
            ' fixed.
            Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL
                SWSCRIVISYSTEM = False
                SWSCRIVISQL = True
            Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL_SYSTEM
                SWSCRIVISYSTEM = True
                SWSCRIVISQL = True
            Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
                SWSCRIVISYSTEM = True
                SWSCRIVISQL = False
        End Select


        If SWSCRIVISQL Then
            SP1.SPBrariDexLogAggiungiLinea(NomeServerLanleRix, NomeDataBase, False, NomeServerConnettore, "BrariDex", Indent, TipoEventoSQL, StringaRiga, TipoOggetto, NomeOggetto)

            ' The error text, the connection details and the whole line are written as an Error
            ' entry, so the line's content still reaches the event log. The caller learns of the
            ' failure only through the False return.
            If SP1.ErroreProcedura Then
                MSGErroreSQL = My.Resources.Impossibile_scrivere_nel_log_di_SQL_Server & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & SP1.DescrizioneErrore
                MSGErroreSQL = MSGErroreSQL & ". NomeServer: " & NomeServerLanleRix & ", NomeDataBase: " & NomeDataBase & ", NomeServerConnettore: " & NomeServerConnettore
                MSGErroreSQL = MSGErroreSQL & ", Indent: " & Indent & ", TipoEventoSQL: " & TipoEventoSQL & ", StringaRiga: " & StringaRiga & ", NomeOggetto: " & NomeOggetto
                MyBase.EventLog.WriteEntry(MSGErroreSQL, EventLogEntryType.Error)
            End If
            ValoreDiRitorno = Not SP1.ErroreProcedura
        End If

        ' The event log is written only when the configured level includes it.
        If SWSCRIVISYSTEM Then
            ' Uses the entry type mapped from TipoEvento, so the SQL and event-log copies of a
            ' line carry matching severity.
            MyBase.EventLog.WriteEntry(StringaRiga, TipoEventoLog)
        End If


        Return ValoreDiRitorno

    End Function

End Class
