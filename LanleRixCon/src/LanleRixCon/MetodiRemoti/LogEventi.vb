' Wraps a Windows service component that sends each log line to a SQL Server log table through a
' stored procedure, to the Windows event log, or to both. The constructor stores the server,
' database, timeout and connector-server names, and it queries the database version. ScriviRigaLog
' reads those fields on every call, and it reads the active logging level to pick the
' destinations. CambiaTipoLog replaces that level at run time. A failed SQL write is itself
' reported to the event log.
Namespace LanleRixCon.MetodiRemoti
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class LogEventi
  Inherits System.ServiceProcess.ServiceBase

  'Service overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' Finally makes the base Dispose run even if disposing the components throws.
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Component Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Component Designer
  'It can be modified using the Component Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    AutoLog = False
    ServiceName = "LanleRixLog"
  End Sub

  Private NomeServerSQL As String
  Private NomeDataBase As String
  Private NomeServerConnettore As String
  ''' <summary>
  ''' Timeout handed to every SP instance this class creates.
  ''' </summary>
  Private ConnectionTimeOut As Short
  Dim VersioneDataBase As Version
  ''' <summary>
  ''' Active level that decides which row types reach SQL and the event log.
  ''' </summary>
  Dim TipoLogEventi As TipoLogging

  ''' <summary>
  ''' Constructing this object contacts SQL Server, because the version query below runs here.
  ''' </summary>
  Public Sub New(ByVal ServerSQL As String, DataBase As String, ConnTimeOut As Short, ServerConnettore As String, TipoLog As TipoLogging)
    MyBase.New()

    ' This call is required by the Component Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Dim MySP As New LanleRix.StoredProcedures.SP(ConnTimeOut)
    NomeServerSQL = ServerSQL
    NomeDataBase = DataBase
    ConnectionTimeOut = ConnTimeOut
    VersioneDataBase = MySP.VersioneCompletaDatabase(NomeServerSQL, NomeDataBase)
    NomeServerConnettore = ServerConnettore
    TipoLogEventi = TipoLog

    ' Entries written through EventLog below are attributed to this source name.
    EventLog.Source = "LanleRix Connector"
  End Sub

  ''' <summary>
  ''' Affects only later ScriviRigaLog calls, because each call reads TipoLogEventi fresh.
  ''' </summary>
  Public Sub CambiaTipoLog(ByVal TipoLog As TipoLogging)
    TipoLogEventi = TipoLog
  End Sub

  ''' <summary>
  ''' Returns True only when a SQL write was attempted and succeeded, so it returns False when the
  ''' level sends the row only to the event log.
  ''' </summary>
  Public Function ScriviRigaLog(ByVal Indent As Byte, ByVal TipoEvento As TipoRigaLog, StringaRiga As String, Optional TipoOggetto As TipoOggettoRigaLog = TipoOggettoRigaLog.NESSUN_OGGETTO,
                                Optional ByVal NomeOggetto As String = "", Optional ByVal SwScriviComunque As Boolean = False) As Boolean
    ScriviRigaLog = False

    ' A new SP is built on each call from the fields set in the constructor.
    Dim MySP As New LanleRix.StoredProcedures.SP(NomeServerSQL, NomeDataBase, ConnectionTimeOut)
    Dim SWScriviSQL As Boolean = False
    Dim SWScriviSistema As Boolean = False
    Dim TipoLogEventiWin As EventLogEntryType
    Dim StringaSQL As String = ""
    Dim TipoEventoSQL As Byte

    ' Byte form of the row type, used both for the mapping below and as the value sent to the
    ' procedure.
    TipoEventoSQL = TipoEvento

    ' Any other value leaves TipoLogEventiWin at the enum's default value.
    Select Case TipoEventoSQL
      Case TipoRigaLog.TIPO_CRITICAL
        TipoLogEventiWin = EventLogEntryType.Error
      Case TipoRigaLog.TIPO_WARNING
        TipoLogEventiWin = EventLogEntryType.Warning
      Case TipoRigaLog.TIPO_INFO
        TipoLogEventiWin = EventLogEntryType.Information
    End Select

    ' Each level lists the row types it accepts and its destinations. SwScriviComunque lets lower
    ' row types through, but only to that level's destinations. For example, under
    ' TIPO_WARNING_CRITICAL_SYSTEM an INFO row is written nowhere, but with SwScriviComunque it
    ' goes to the event log only. A level value not listed here leaves both flags False.
    Select Case TipoLogEventi
      Case TipoLogging.TIPO_CRITICAL_SQL
        SWScriviSistema = False
        If TipoEvento = TipoRigaLog.TIPO_CRITICAL Then
          SWScriviSQL = True
        ElseIf SwScriviComunque Then
          SWScriviSQL = True
        Else
          SWScriviSQL = False
        End If
      Case TipoLogging.TIPO_CRITICAL_SQL_SYSTEM
        If TipoEvento = TipoRigaLog.TIPO_CRITICAL Then
          SWScriviSistema = True
          SWScriviSQL = True
        ElseIf SwScriviComunque Then
          SWScriviSistema = True
          SWScriviSQL = True
        Else
          SWScriviSistema = False
          SWScriviSQL = False
        End If
      Case TipoLogging.TIPO_CRITICAL_SYSTEM
        If TipoEvento = TipoRigaLog.TIPO_CRITICAL Then
          SWScriviSistema = True
        ElseIf SwScriviComunque Then
          SWScriviSistema = True
        Else
          SWScriviSistema = False
        End If
        SWScriviSQL = False
      Case TipoLogging.TIPO_WARNING_CRITICAL_SQL
        SWScriviSistema = False
        If TipoEvento = TipoRigaLog.TIPO_CRITICAL Or TipoEvento = TipoRigaLog.TIPO_WARNING Then
          SWScriviSQL = True
        ElseIf SwScriviComunque Then
          SWScriviSQL = True
        Else
          SWScriviSQL = False
        End If
      Case TipoLogging.TIPO_WARNING_CRITICAL_SQL_SYSTEM
        If TipoEvento = TipoRigaLog.TIPO_CRITICAL Or TipoEvento = TipoRigaLog.TIPO_WARNING Then
          SWScriviSistema = True
          SWScriviSQL = True
        ElseIf SwScriviComunque Then
          SWScriviSistema = True
          SWScriviSQL = True
        Else
          SWScriviSistema = False
          SWScriviSQL = False
        End If
      Case TipoLogging.TIPO_WARNING_CRITICAL_SYSTEM
        If TipoEvento = TipoRigaLog.TIPO_CRITICAL Or TipoEvento = TipoRigaLog.TIPO_WARNING Then
          SWScriviSistema = True
        ElseIf SwScriviComunque Then
          SWScriviSistema = True
        Else
          SWScriviSistema = False
        End If
        SWScriviSQL = False
      ' INFO levels accept every row type, so SwScriviComunque changes nothing for them.
      Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL
        SWScriviSistema = False
        SWScriviSQL = True
      Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL_SYSTEM
        SWScriviSistema = True
        SWScriviSQL = True
      Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
        SWScriviSistema = True
        SWScriviSQL = False
    End Select

    If SWScriviSQL Then
      MySP.SPLanleRixConLogAggiungiLinea(NomeServerSQL, NomeDataBase, False, NomeServerConnettore, "LanleRixCon", Indent, TipoEventoSQL, StringaRiga, CByte(TipoOggetto), NomeOggetto)
      ' On failure, the error text and all call arguments go to the event log as an Error entry,
      ' even when the level excludes the event log.
      If MySP.ErroreProcedura Then
        StringaSQL = My.Resources.Impossibile_scrivere_nel_log_di_SQL_Server & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MySP.DescrizioneErrore
        StringaSQL = StringaSQL & ". NomeServerSQL: " & NomeServerSQL & ", NomeDataBase: " & NomeDataBase & ", NomeServerConnettore: " & NomeServerConnettore
        StringaSQL = StringaSQL & ", Indent: " & Indent & ", TipoEventoSQL: " & TipoEventoSQL & ", StringaRiga: " & StringaRiga & ", NomeOggetto: " & NomeOggetto
        EventLog.WriteEntry(StringaSQL, EventLogEntryType.Error)
      End If
      ScriviRigaLog = Not MySP.ErroreProcedura
    End If

    ' The event log is written only when the configured level includes it.
    If SWScriviSistema Then
      ' Uses the entry type mapped from the row type above.
      EventLog.WriteEntry(StringaRiga, TipoLogEventiWin)
    End If

  End Function

End Class
End Namespace
