' Runs as a SQL CLR stored procedure that hands one ticket to the login that opened the session,
' using only the session's context connection and one local transaction opened at the start.
' Control descends through nested steps: each step sets LP, runs one command inside its own Try,
' and on failure sets TerminaRoutine, so every later step is skipped and the matching Else rolls
' back. Values read early are used by everything after them. The caller's SID and the server name
' gate every write, the ticket's prior values decide which changes exist and feed the history rows
' and the notification, and the counters read from the ticket number the new history rows. Cm and
' Dr are reused for every command, so each reader must be closed before the next command runs.
' Only the deepest success branch commits, and every other branch rolls back and reports through
' Ritorno.
Option Explicit On
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server


Partial Public Class StoredProcedures


    ''' <summary>
    ''' Assigns one ticket, identified by organisation, ticket type, year and number, to the calling
    ''' login. The checks run in a fixed order: LX001, maintenance flag, organisation and server,
    ''' ticket status, ownership, modification date, suspension, group existence, authorisation,
    ''' membership. All reads and writes run in one local transaction on the context connection.
    ''' Ritorno carries the outcome: 23 for probe mode, 2 or 20 for a committed assignment, and
    ''' negative values for refusals. -1 covers any SQL or runtime error, whose text goes to
    ''' StringaErrore and to the client.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPChiamataAssegnaAMe(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, ByVal SwPublic As SqlBoolean)

        ' Tipo fixes which procedure this is. It supplies the error-message prefix and the @I_P03
        ' value, and it selects the branch taken in every Select Case and Tipo test below.
        Dim Tipo As TipoProcedura = TipoProcedura.SPChiamataAssegnaAMe

        ' Cm is bound to a new SqlCommand at each step, so no text or parameter from an earlier
        ' command carries over to the next. The LX001 command and the work-log insert are the only
        ' commands given parameters, and each gets its own fresh command object.
        Dim Cm As SqlCommand
        ' Starting at Nothing lets the Finally block tell whether a connection object was ever
        ' created. On the probe path, and when construction fails, nothing is disposed.
        Dim Cn As SqlConnection = Nothing
        '
        Dim Tran As SqlTransaction
        '
        Dim Adesso As Date
        '
        Dim LocalAutomatism As Integer
        ' intGiorno and intMese only feed LX001's first two inputs. Nothing else in the procedure
        ' reads them.
        Dim intGiorno As Integer
        Dim intMese As Integer
        '
        Dim LP As Short = 0
        '
        Dim MyErrore As String = ""
        '
        Dim Param1 As SqlParameter ' Giorno
        Dim Param2 As SqlParameter ' Mese
        Dim Param3 As SqlParameter ' Tipo operazione
        '
        Dim TerminaRoutine As Boolean
        ' strNomeParametro is set just before each Parameters.Add and is not read afterwards.
        ' Renaming an LX001 parameter therefore means changing only the literal assigned to it.
        Dim strNomeParametro As String
        ' Progressivo is the only output parameter. Its Value is meaningful only after
        ' ExecuteNonQuery returns, and it is read exactly once, into Res.
        Dim Progressivo As SqlParameter
        ' OggettoMail is created only on the path that goes on to commit, after every history row
        ' has been written. A refusal or a failed step never builds it.
        Dim OggettoMail As LanleRix.Database.OggettoMail
        '
        Dim swLog As Boolean
        ' Receives TicketServerLavorazione from the organisation row. The empty default is never
        ' compared, because a missing organisation ends the call with -5 before the work-period
        ' step.
        Dim swLogWorkflowStatus As String = ""
        ' Receives TicketServerModifica. It is compared with the server name only when swLog is
        ' on.
        Dim tagLog As String = ""
        Dim GGAssegnazione As Boolean = False
        '
        Dim StringaServer As String
        '
        Dim Res As Integer
        '
        Dim SwTrovato As Boolean = True
        ' mySid holds the caller's SID for the whole call. It is written as
        ' SIDOperatoreAssegnazione, SIDOperatoreModifica, the creator of the work note and the
        ' modifier in every history row.
        Dim mySid() As Byte
        Dim SIDNuovoOperatoreAssegnato() As Byte
        '
        Dim LocalSID As System.Guid
        ' Filled from the ticket's SIDSospensione column. It is compared only with the two
        ' suspension constants that block assignment.
        Dim SIDSospensioneIn As System.Guid
        '
        Dim SIDNuovoTipoGruppoSupporto1 As SqlGuid
        Dim SIDNuovoTipoGruppoSupporto2 As SqlGuid
        Dim SIDNuovoGruppoSupporto As SqlGuid
        '
        Dim SIDTipoProblema1 As System.Guid = GUID_NULLO
        Dim SIDTipoProblema2 As System.Guid = GUID_NULLO
        Dim SIDTipoProblema3 As System.Guid = GUID_NULLO
        '
        Dim AutorizzatoA1 As Boolean = False
        Dim AutorizzatoA2 As Boolean = False
        Dim AutorizzatoA3 As Boolean = False
        Dim AutorizzatoA4 As Boolean = False
        '
        Dim SIDTipoGruppoSupporto1In As System.Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2In As System.Guid = GUID_NULLO
        Dim SIDGruppoSupportoIn As System.Guid = GUID_NULLO
        '
        Dim SIDOperatoreAssegnazioneIn As SqlBinary
        '
        Dim LastProgressLogStatusAndAssignment As Integer = 0
        ' These counters are read from the ticket row. Each new history row is numbered from them,
        ' so they must hold the stored values before anything is written.
        Dim LastProgressWorkPerformed As Integer = 0
        ' Read from UltimoProgressivoModifica. Of the three counters, only this one is always
        ' written back to the ticket: raised by one when swLog is on, and unchanged otherwise.
        Dim LastProgressModify As Integer = 0
        '

        Dim StatusOld As StatusChiamata = StatusChiamata.INDEFINITO

        ' The "Old" variables are the ticket as it was before this call. They drive the change
        ' checks and supply the old values in every history row and the notification.
        Dim SIDTipoGruppoSupporto1Old As System.Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2Old As System.Guid = GUID_NULLO
        Dim SIDGruppoSupportoOld As System.Guid = GUID_NULLO
        ' SIDOperatoreAssegnatoOld and the two arrays below stay Nothing if the ticket row is
        ' missing. That case ends with -86 before any of them is compared or logged.
        Dim SIDOperatoreAssegnatoOld() As Byte
        Dim SIDOperatoreAssegnazioneOld() As Byte
        Dim SIDOperatorePrimaAssegnazioneOld() As Byte
        Dim TicketNewFullNameOld1 As String = ""

        ' Each date starts at DATA_DUMMY, the value that later tests read as unset.
        Dim DataPrimaAssegnazioneOld As System.Data.SqlTypes.SqlDateTime = DATA_DUMMY
        Dim DataAssegnazioneCorrenteOld As System.Data.SqlTypes.SqlDateTime = DATA_DUMMY
        ' DataLavorazioneCorrenteOld decides two later steps: whether the open work period is
        ' closed, and whether the work-date history row is written.
        Dim DataLavorazioneCorrenteOld As System.Data.SqlTypes.SqlDateTime = DATA_DUMMY
        Dim TicketNewFullNameOld As String = ""
        Dim TicketNewKey As String = ""
        Dim TicketNewFullName As String = ""
        ' Replaced by the ticket's stored DataModifica when the row is found. The DATA_DUMMY start
        ' never reaches the clock check, because a missing ticket ends earlier with -86.
        Dim DataModificaOld As System.Data.SqlTypes.SqlDateTime = DATA_DUMMY

        ' These 86-byte buffers are placeholders. mySid is replaced by the SID read from the
        ' session or by the fallback, and SIDNuovoOperatoreAssegnato is replaced by mySid.
        ReDim mySid(85)
        ReDim SIDNuovoOperatoreAssegnato(85)
        '
        Dim SwTest As Boolean = False

        ' Stays empty until the first query succeeds. If that query fails, the call ends before
        ' any server comparison reads it.
        Dim mySrvName As String = ""
        ' All error text goes to the client through this pipe, as well as into StringaErrore.
        Dim mySrvPipe As SqlPipe = SqlContext.Pipe

        Cm = Nothing
        ' Dr starts as Nothing so the outer handler can skip closing a reader that was never
        ' opened.
        Dim Dr As SqlDataReader = Nothing

        ' The Finally of this Try also runs on the probe path's Exit Sub. There Cn is still
        ' Nothing, so nothing is disposed.
        Try

            ' Probe mode: with SwTestaDirittiEsecuzione true, the call returns 23 and an empty
            ' StringaErrore without opening a connection, reading or writing anything. A NULL flag
            ' is not true, so the full procedure runs.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                '
                Exit Sub
                '
            End If

            ' Adesso is taken once. The ticket update, the closed work period, the work note and
            ' all history rows share this one timestamp, and the DataModifica check uses it too.
            Adesso = Now
            ' These values go to LX001 as @I_P01 and @I_P02: today's day times MOLTIPLICATORE
            ' modulo DIVISORE1, and the month times MOLTIPLICATORE modulo DIVISORE2. Both come
            ' from the same Adesso as the year used in the check on the result.
            intGiorno = ((DatePart(DateInterval.Day, Adesso) * MOLTIPLICATORE) Mod DIVISORE1)
            intMese = ((DatePart(DateInterval.Month, Adesso) * MOLTIPLICATORE) Mod DIVISORE2)
            '
            Cn = New SqlConnection("context connection=true")
            ' The context connection runs every command in the caller's own session and under the
            ' caller's login. Tran is a local transaction on it.
            Cn.Open()
            '
            Tran = Cn.BeginTransaction
            '
            StringaServer = "select @@servername, suser_sid(original_login())"
            '
            Cm = New SqlCommand(StringaServer, Cn)
            '
            Cm.Transaction = Tran
            '
            LP = 1

            ' Every step follows the same pattern. It sets LP first, runs inside its own Try, and
            ' on failure sets TerminaRoutine and sends "[Tipo - LP] - message" to the client
            ' through SqlContext.Pipe. Example: a failure while LP is 6 gives
            ' "[SPChiamataAssegnaAMe - 0006] - ...", because Right("0000" & "6", 4) is "0006". The
            ' Else paired with the step's If further down then rolls back and returns -1.
            Try
                ' One row always comes back, since the SELECT has no FROM: @@servername and the
                ' SID of original_login(). original_login() is the login that opened the session,
                ' even after the execution context has been switched with EXECUTE AS. The caller
                ' is identified by this SID throughout.
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                ' TerminaRoutine starts False as a Boolean default, so only a caught failure sets
                ' it. No step sets it back to False, so once it is set, every later step is
                ' skipped.
                TerminaRoutine = True
                StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                ' Send passes the text to the client as a message, not as an error. The caller
                ' learns the outcome only from Ritorno and StringaErrore.
                mySrvPipe.Send(StringaErrore.ToString)
            End Try
            '
            If Not TerminaRoutine Then

                ' Dr is used only when ExecuteReader succeeded. Otherwise TerminaRoutine is set
                ' and this whole block is skipped.
                With Dr
                    ' If no row came back, mySrvName would stay empty and mySid would keep its
                    ' 86-byte placeholder.
                    If .HasRows Then
                        .Read()
                        ' The server name is trimmed and upper-cased once. The comparisons with
                        ' HomeServer, TicketServerModifica and TicketServerLavorazione therefore
                        ' ignore case and surrounding blanks.
                        mySrvName = .GetString(0).Trim.ToUpper
                        '
                        Try
                            ' A NULL SID cannot be cast to Byte(). The fixed SID literal in the
                            ' Catch is then used as the caller for every check and write.
                            mySid = CType(.GetValue(1), Byte())
                        Catch ex As Exception
                            ' Any exception from the cast leads to this fixed literal, not only a
                            ' NULL SID. StringToBinary turns the literal's hex text into the bytes
                            ' used as the caller.
                            mySid = StringToBinary("0x010100000000000512000000")
                        End Try
                        '
                    End If
                    ' Only one reader may be open on the context connection at a time. Every
                    ' reader is closed before the next command runs on Cn, and a command that
                    ' leaves its reader open makes the next one fail.
                    .Close()
                End With
                '
                LP = 2
                ' LP 2 tags a failure while building the LX001 command, reported as
                ' [SPChiamataAssegnaAMe - 0002]. Its execution is tagged separately, under LP 3.
                Try
                    ' LX001 is a stored procedure on the same connection and transaction. Its
                    ' parameters are added below by name and must match its declaration.
                    Cm = New SqlCommand("LX001", Cn)
                    ' The command text is a procedure name, so the parameters are bound by name
                    ' rather than written into a call string.
                    Cm.CommandType = CommandType.StoredProcedure
                    ' ADO.NET refuses to run a command whose connection has a pending local
                    ' transaction unless the command carries that transaction. Every command in
                    ' this procedure sets it for that reason.
                    Cm.Transaction = Tran
                Catch ex As Exception
                    TerminaRoutine = True
                    StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                    mySrvPipe.Send(StringaErrore.ToString)
                End Try
                '
                If Not TerminaRoutine Then

                    ' The parameters are added in P01 to P04 order, but for a stored procedure
                    ' they are matched by name.
                    strNomeParametro = "@I_P01"
                    Param1 = Cm.Parameters.Add(strNomeParametro, SqlDbType.Int)
                    Param1.Value = intGiorno
                    ' Input is the default direction, so these Direction assignments for the three
                    ' inputs change nothing.
                    Param1.Direction = ParameterDirection.Input

                    strNomeParametro = "@I_P02"
                    Param2 = Cm.Parameters.Add(strNomeParametro, SqlDbType.Int)
                    Param2.Value = intMese
                    Param2.Direction = ParameterDirection.Input

                    strNomeParametro = "@I_P03"
                    Param3 = Cm.Parameters.Add(strNomeParametro, SqlDbType.Int)
                    ' @I_P03 carries the numeric value of Tipo, identifying this procedure to
                    ' LX001.
                    Param3.Value = Tipo
                    Param3.Direction = ParameterDirection.Input

                    strNomeParametro = "@O_P04"
                    Progressivo = Cm.Parameters.Add(strNomeParametro, SqlDbType.Int)
                    ' LX001 returns its result in @O_P04, which is compared below with a value
                    ' derived from the year.
                    Progressivo.Direction = ParameterDirection.Output

                    ' LP moves to 3 before execution, so an error raised inside LX001 is reported
                    ' as 0003 rather than 0002.
                    LP = 3
                    '
                    Try
                        ' ExecuteNonQuery is enough because only the output parameter is read. Any
                        ' rows LX001 might return are discarded.
                        Cm.ExecuteNonQuery()
                    Catch ex As Exception
                        TerminaRoutine = True
                        StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                        mySrvPipe.Send(StringaErrore.ToString)
                    End Try
                    '
                    If Not TerminaRoutine Then

                        ' A NULL output makes CInt throw. The outer handler then rolls back and
                        ' returns -1.
                        Res = CInt(Progressivo.Value)

                        ' The result must equal the current year times MOLTIPLICATORE modulo
                        ' DIVISORECORRETTO, computed from the same Adesso. Any other value ends
                        ' with -3 before configuration or ticket data is read.
                        If Res = ((DatePart(DateInterval.Year, Adesso) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                            '
                            StringaServer = "select InAggiornamento from Configurazione"

                            ' From here on Cm is a text command, and the LX001 command with its
                            ' parameters is no longer referenced.
                            Cm = New SqlCommand(StringaServer, Cn)

                            Cm.Transaction = Tran

                            ' LP 4 tags a failure of the configuration query, reported as
                            ' [SPChiamataAssegnaAMe - 0004].
                            LP = 4
                            '
                            Try
                                Dr = Cm.ExecuteReader
                            Catch ex As Exception
                                TerminaRoutine = True
                                StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                mySrvPipe.Send(StringaErrore.ToString)
                            End Try
                            '
                            If Not TerminaRoutine Then

                                With Dr
                                    If .HasRows Then
                                        .Read()
                                        ' Only an explicit false in Configurazione.InAggiornamento
                                        ' lets the call continue. A true value, or no row at all,
                                        ' stops with -4. A NULL value makes GetBoolean throw, and
                                        ' the outer handler returns -1.
                                        SwTrovato = .GetBoolean(0)
                                    Else
                                        SwTrovato = True
                                    End If
                                    .Close()
                                End With
                                '
                                If Not SwTrovato Then
                                    '
                                    LocalSID = GUID_NULLO
                                    ' The columns land in variables whose names do not match them.
                                    ' MyErrore gets HomeServer, tagLog gets TicketServerModifica,
                                    ' swLog gets AttivaLogChiamate, and swLogWorkflowStatus gets
                                    ' TicketServerLavorazione. The reads below follow this order.
                                    ' A NULL in any of them makes the typed Get call throw, ending
                                    ' in -1.
                                    StringaServer = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate, TicketServerLavorazione"
                                    ' Only the first returned row is read. With the organisation
                                    ' key in the WHERE clause, any further row would simply be
                                    ' ignored.
                                    StringaServer = StringaServer & " from Organizzazioni"
                                    ' A null SIDOrganizzazione becomes the text Null through
                                    ' SqlGuid.ToString. SQL Server cannot convert that text to a
                                    ' uniqueidentifier, so this step fails and the call returns
                                    ' -1.
                                    StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    '
                                    Cm = New SqlCommand(StringaServer, Cn)

                                    Cm.Transaction = Tran

                                    ' LP 5 tags a failure of the organisation query, for example
                                    ' one caused by a null SIDOrganizzazione.
                                    LP = 5
                                    '
                                    Try
                                        Dr = Cm.ExecuteReader
                                    Catch ex As Exception
                                        TerminaRoutine = True
                                        StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                        mySrvPipe.Send(StringaErrore.ToString)
                                    End Try
                                    '
                                    If Not TerminaRoutine Then

                                        With Dr
                                            If .HasRows Then
                                                ' Only the first row is read. With no row, LocalSID
                                                ' stays GUID_NULLO and the test below ends the call
                                                ' with -5.
                                                .Read()
                                                ' Column reads start at index 0 and advance one at a
                                                ' time, in the order of the SELECT list above.
                                                LocalAutomatism = 0
                                                '
                                                LocalSID = .GetGuid(LocalAutomatism)

                                                ' HomeServer is stored trimmed and upper-cased, the
                                                ' same way mySrvName was normalised. The test below
                                                ' still trims and upper-cases both sides again.
                                                LocalAutomatism += 1
                                                MyErrore = .GetString(LocalAutomatism).Trim.ToUpper
                                                '
                                                LocalAutomatism += 1
                                                ' TicketServerModifica is normalised the same way.
                                                ' Only the change-logging branch compares it with
                                                ' the server name.
                                                tagLog = .GetString(LocalAutomatism).Trim.ToUpper
                                                '
                                                LocalAutomatism += 1
                                                ' swLog decides two things: whether
                                                ' LastProgressModify is raised before the update,
                                                ' and whether any history row is written after it.
                                                swLog = .GetBoolean(LocalAutomatism)
                                                '
                                                LocalAutomatism += 1
                                                swLogWorkflowStatus = .GetString(LocalAutomatism).Trim.ToUpper
                                                '
                                            End If
                                            .Close()
                                        End With

                                        ' An unknown organisation leaves LocalSID at GUID_NULLO
                                        ' and ends in -5.
                                        If CType(LocalSID, SqlGuid) = SIDOrganizzazione Then

                                            ' An empty HomeServer accepts any server. Otherwise
                                            ' the call must run on the named instance, ignoring
                                            ' case and blanks, or it ends with -6.
                                            If MyErrore.Trim.ToUpper = mySrvName.Trim.ToUpper Or MyErrore.Trim = "" Then


                                                ' Tipo is fixed to SPChiamataAssegnaAMe, so only
                                                ' that Case runs. The other Case branches never
                                                ' execute in this procedure.
                                                Select Case Tipo
                                                    Case TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo
                                                        If SIDOperatoreAssegnazioneIn.IsNull Then
                                                            SIDOperatoreAssegnazioneIn = StringToBinary("0x")
                                                        End If
                                                    Case TipoProcedura.SPChiamataAssegnaNelMioGruppo

                                                    Case TipoProcedura.SPChiamataAssegnaAMe
                                                        ' The caller becomes the assignee.
                                                        ' SIDOperatoreAssegnazioneIn gets the same bytes,
                                                        ' and every later check and write treats it as the
                                                        ' requested assignee.
                                                        SIDNuovoOperatoreAssegnato = mySid
                                                        ' Example: when the caller's SID came from the
                                                        ' fallback literal, SIDOperatoreAssegnazioneIn holds
                                                        ' those same bytes, and every later check compares
                                                        ' the ticket against that value.
                                                        SIDOperatoreAssegnazioneIn = CType(SIDNuovoOperatoreAssegnato, SqlBinary)

                                                    Case TipoProcedura.SPChiamataNonRiguardaMe

                                                End Select

                                                ' Without this reset, LocalSID would still hold the
                                                ' organisation SID from the previous query. A
                                                ' missing ticket would then pass the found test
                                                ' instead of giving -86.
                                                LocalSID = GUID_NULLO
                                                ' The SELECT list and the reads below are tied by
                                                ' position through LocalAutomatism: 23 columns,
                                                ' indexes 0 to 22. Inserting or removing a column
                                                ' here means shifting every read after it. The
                                                ' suser_sname columns return login names, and return
                                                ' NULL for a SID the server cannot resolve to a
                                                ' login.
                                                StringaServer = "select SIDOrganizzazione, SIDOperatorePrimaAssegnazione, suser_sname(SIDOperatorePrimaAssegnazione),"
                                                ' Columns 3 to 5 are the first-assignment,
                                                ' current-assignment and work dates. Each is read
                                                ' with a DATA_DUMMY fallback.
                                                StringaServer = StringaServer & "   DataPrimaAssegnazione, DataAssegnazioneCorrente, DataLavorazioneCorrente,"
                                                ' Columns 6 to 8 are the three problem types, passed
                                                ' later to the authorisation functions.
                                                StringaServer = StringaServer & "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                ' Columns 9 to 11 are the ticket's current group
                                                ' hierarchy. This procedure copies it into the new
                                                ' groups unchanged.
                                                StringaServer = StringaServer & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                ' Columns 12 to 15 are the assignee SID and login
                                                ' name, then the assigning operator's SID and login
                                                ' name.
                                                StringaServer = StringaServer & "   SIDOperatoreAssegnato, suser_sname(SIDOperatoreAssegnato), SIDOperatoreAssegnazione, suser_sname(SIDOperatoreAssegnazione),"
                                                ' Columns 16 to 18 are the suspension, the
                                                ' status-log counter and the work counter.
                                                StringaServer = StringaServer & "   SIDSospensione, UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoLavorazione,"
                                                ' Columns 19 to 21 are the modify counter, the last
                                                ' modifier's login name and DataModifica. Column 22
                                                ' is the status.
                                                StringaServer = StringaServer & "   UltimoProgressivoModifica, suser_sname(SIDOperatoreModifica), DataModifica,"
                                                ' dbo.FNTicketStatus supplies StatusOld, the status
                                                ' before this call. It decides whether assignment is
                                                ' allowed, and it is the old value in the status
                                                ' history.
                                                StringaServer = StringaServer & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                ' The update, the work-period close, the work note
                                                ' and all history rows use the same four key values,
                                                ' so every one of them addresses the ticket read
                                                ' here.
                                                StringaServer = StringaServer & " from StoricoChiamate"
                                                ' SqlGuid.ToString yields the hyphenated GUID text,
                                                ' which SQL Server converts to uniqueidentifier
                                                ' inside the quotes.
                                                StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                StringaServer = StringaServer & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                ' AnnoRiferimento and NumeroChiamata go into the
                                                ' text as bare numbers. A null value becomes the
                                                ' text Null, the comparison with NULL matches no
                                                ' row, and the call ends with -86.
                                                StringaServer = StringaServer & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                StringaServer = StringaServer & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                '
                                                Cm = New SqlCommand(StringaServer, Cn)

                                                Cm.Transaction = Tran

                                                ' LP 6 tags a failure of the ticket read. A NULL in
                                                ' a column read without a fallback is not tagged
                                                ' here, because that throws later, during the reads,
                                                ' and reaches the outer handler.
                                                LP = 6

                                                Try
                                                    Dr = Cm.ExecuteReader
                                                Catch ex As Exception
                                                    TerminaRoutine = True
                                                    StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                    mySrvPipe.Send(StringaErrore.ToString)
                                                End Try
                                                '
                                                If Not TerminaRoutine Then

                                                    With Dr
                                                        If .HasRows Then
                                                            ' Only the first matching row is read.
                                                            .Read()
                                                            ' The reads fall into two groups. Columns that may
                                                            ' be NULL are read inside Try blocks with fallbacks:
                                                            ' empty binary for SIDs, "---\---" for names,
                                                            ' DATA_DUMMY for dates, GUID_NULLO for the
                                                            ' suspension. The other reads have no fallback:
                                                            ' problem types, groups, progress counters,
                                                            ' DataModifica and status. A NULL in any of these
                                                            ' throws to the outer handler, and the call returns
                                                            ' -1.
                                                            LocalAutomatism = 0
                                                            '
                                                            LocalSID = .GetGuid(LocalAutomatism)

                                                            LocalAutomatism += 1  'Vecchio Operatore prima assegnazione

                                                            Try
                                                                ' A NULL column arrives as DBNull. The cast to
                                                                ' Byte() then throws, and the Catch supplies empty
                                                                ' binary.
                                                                SIDOperatorePrimaAssegnazioneOld = CType(.GetValue(LocalAutomatism), Byte())
                                                            Catch ex As Exception
                                                                ' Empty binary stands for no operator. It is also
                                                                ' the old value logged for the first-assignment
                                                                ' operator.
                                                                SIDOperatorePrimaAssegnazioneOld = StringToBinary("0x")
                                                            End Try

                                                            LocalAutomatism += 1     'Vecchio Nome Operatore prima assegnazione

                                                            Try
                                                                ' suser_sname returns NULL for a SID it cannot
                                                                ' resolve. GetString throws on that NULL, which
                                                                ' sends control to the fallback text.
                                                                TicketNewFullNameOld1 = .GetString(LocalAutomatism).Trim
                                                            Catch ex As Exception
                                                                ' "---\---" replaces a login name that came back
                                                                ' NULL.
                                                                TicketNewFullNameOld1 = "---\---"
                                                            End Try

                                                            LocalAutomatism += 1  'Vecchia Data prima assegnazione
                                                            '
                                                            Try
                                                                ' GetDateTime throws on a NULL column. The Catch
                                                                ' turns any exception here into DATA_DUMMY.
                                                                DataPrimaAssegnazioneOld = .GetDateTime(LocalAutomatism)
                                                            Catch ex As Exception
                                                                ' DATA_DUMMY marks a date as unset. The
                                                                ' first-assignment, current-assignment and work-date
                                                                ' tests later compare against it.
                                                                DataPrimaAssegnazioneOld = DATA_DUMMY
                                                            End Try

                                                            LocalAutomatism += 1  'Vecchia Data assegnazione corrente
                                                            '
                                                            Try
                                                                ' Left at DATA_DUMMY when the ticket has no current
                                                                ' assignment. In that case this date alone does not
                                                                ' raise SwTest.
                                                                DataAssegnazioneCorrenteOld = .GetDateTime(LocalAutomatism)
                                                            Catch ex As Exception
                                                                DataAssegnazioneCorrenteOld = DATA_DUMMY
                                                            End Try

                                                            LocalAutomatism += 1  'Vecchia Data Lavorazione corrente
                                                            '
                                                            Try
                                                                ' When a date is read here, the open work period is
                                                                ' closed and the clearing of the date is logged.
                                                                ' DATA_DUMMY skips both steps.
                                                                DataLavorazioneCorrenteOld = .GetDateTime(LocalAutomatism)
                                                            Catch ex As Exception
                                                                DataLavorazioneCorrenteOld = DATA_DUMMY
                                                            End Try

                                                            LocalAutomatism += 1    'Tipo Problema 1
                                                            '
                                                            SIDTipoProblema1 = .GetGuid(LocalAutomatism)

                                                            LocalAutomatism += 1    'Tipo Problema 2
                                                            '
                                                            SIDTipoProblema2 = .GetGuid(LocalAutomatism)

                                                            LocalAutomatism += 1    'Tipo Problema 3
                                                            '
                                                            SIDTipoProblema3 = .GetGuid(LocalAutomatism)

                                                            LocalAutomatism += 1      'Tipo Gruppo Supporto 1
                                                            '
                                                            SIDTipoGruppoSupporto1Old = .GetGuid(LocalAutomatism)

                                                            LocalAutomatism += 1     'Tipo Gruppo Supporto 2
                                                            '
                                                            SIDTipoGruppoSupporto2Old = .GetGuid(LocalAutomatism)

                                                            LocalAutomatism += 1      'Gruppo Supporto
                                                            '
                                                            SIDGruppoSupportoOld = .GetGuid(LocalAutomatism)

                                                            LocalAutomatism += 1       'Operatore assegnato vecchio
                                                            '
                                                            Try
                                                                ' The previous assignee decides -386 and whether
                                                                ' SwTest is raised, and it is logged as the old
                                                                ' value in the assignee history row.
                                                                SIDOperatoreAssegnatoOld = CType(.GetValue(LocalAutomatism), Byte())
                                                            Catch ex As Exception
                                                                SIDOperatoreAssegnatoOld = StringToBinary("0x")
                                                            End Try

                                                            LocalAutomatism += 1    'Nome Operatore assegnato vecchio
                                                            '
                                                            Try
                                                                ' TicketNewFullNameOld holds the login name of the
                                                                ' previous assignee. It is passed to the
                                                                ' notification.
                                                                TicketNewFullNameOld = .GetString(LocalAutomatism).Trim
                                                            Catch ex As Exception
                                                                TicketNewFullNameOld = "---\---"
                                                            End Try

                                                            LocalAutomatism += 1   'Operatore assegnazione vecchio
                                                            '
                                                            Try
                                                                SIDOperatoreAssegnazioneOld = CType(.GetValue(LocalAutomatism), Byte())
                                                            Catch ex As Exception
                                                                ' Unlike the other SID fallbacks, this one is
                                                                ' Nothing. The history step for the assigning
                                                                ' operator compares and logs this value as it
                                                                ' stands.
                                                                SIDOperatoreAssegnazioneOld = Nothing
                                                            End Try

                                                            LocalAutomatism += 1  'Nome Operatore assegnazione vecchio
                                                            '
                                                            Try
                                                                ' TicketNewKey holds the login name of the previous
                                                                ' assigning operator. It is passed to the
                                                                ' notification.
                                                                TicketNewKey = .GetString(LocalAutomatism).Trim
                                                            Catch ex As Exception
                                                                TicketNewKey = "---\---"
                                                            End Try

                                                            LocalAutomatism += 1   'Sospensione
                                                            '
                                                            Try
                                                                ' Any exception here yields GUID_NULLO, not only a
                                                                ' NULL column.
                                                                SIDSospensioneIn = .GetGuid(LocalAutomatism)
                                                            Catch ex As Exception
                                                                ' GUID_NULLO here means no suspension, which passes
                                                                ' the suspension check.
                                                                SIDSospensioneIn = GUID_NULLO
                                                            End Try

                                                            LocalAutomatism += 1
                                                            '
                                                            LastProgressLogStatusAndAssignment = .GetInt32(LocalAutomatism)

                                                            LocalAutomatism += 1
                                                            ' Selects which StoricoChiamatePeriodiLavorazione
                                                            ' row gets DataFineLavorazione.
                                                            LastProgressWorkPerformed = .GetInt32(LocalAutomatism)

                                                            LocalAutomatism += 1
                                                            LastProgressModify = .GetInt32(LocalAutomatism)

                                                            LocalAutomatism += 1
                                                            Try
                                                                TicketNewFullName = .GetString(LocalAutomatism).Trim
                                                            Catch ex As Exception
                                                                TicketNewFullName = "---\---"
                                                            End Try

                                                            LocalAutomatism += 1
                                                            ' DataModifica is read without a fallback. A NULL
                                                            ' value throws, and the outer handler returns -1.
                                                            DataModificaOld = .GetDateTime(LocalAutomatism)

                                                            ' This is the last column, index 22, the
                                                            ' FNTicketStatus expression. The GetByte result is
                                                            ' assigned to the enum by implicit conversion, which
                                                            ' VB allows because Option Strict is not turned on
                                                            ' in this file.
                                                            LocalAutomatism += 1


                                                            ' The status arrives as a byte and is stored as the
                                                            ' enum. A ticket that was not found keeps
                                                            ' INDEFINITO.
                                                            StatusOld = .GetByte(LocalAutomatism)

                                                        End If
                                                        ' If no row matched, every variable above keeps its
                                                        ' initial value and LocalSID stays GUID_NULLO. The
                                                        ' organisation test below turns that into -86.
                                                        .Close()
                                                    End With

                                                    ' This runs before the ticket-found test. For a
                                                    ' missing ticket the copies are GUID_NULLO values,
                                                    ' but the call ends with -86 before they are used.
                                                    Select Case Tipo
                                                        Case TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo

                                                        Case TipoProcedura.SPChiamataAssegnaNelMioGruppo
                                                            SIDNuovoTipoGruppoSupporto1 = SIDTipoGruppoSupporto1Old
                                                            SIDNuovoTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Old
                                                            SIDNuovoGruppoSupporto = SIDGruppoSupportoOld

                                                        ' Assigning to oneself keeps the ticket in its
                                                        ' current groups: the new groups are copies of the
                                                        ' stored ones. The existence, authorisation and
                                                        ' membership checks below therefore test the
                                                        ' ticket's present placement and the caller's place
                                                        ' in it.
                                                        Case TipoProcedura.SPChiamataAssegnaAMe
                                                            ' Each Guid is converted to SqlGuid on assignment,
                                                            ' so the later tests can use SqlGuid equality
                                                            ' against the In values and the Old values.
                                                            SIDNuovoTipoGruppoSupporto1 = SIDTipoGruppoSupporto1Old
                                                            SIDNuovoTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Old
                                                            SIDNuovoGruppoSupporto = SIDGruppoSupportoOld

                                                        Case TipoProcedura.SPChiamataNonRiguardaMe
                                                            SIDNuovoTipoGruppoSupporto1 = SIDTipoGruppoSupporto1Old
                                                            SIDNuovoTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Old
                                                            SIDNuovoGruppoSupporto = SIDGruppoSupportoOld

                                                    End Select

                                                    ' This is the same organisation test as before, but
                                                    ' LocalSID now comes from the ticket row, so passing
                                                    ' it means the ticket exists.
                                                    If CType(LocalSID, SqlGuid) = SIDOrganizzazione Then
                                                        ' Assignment is allowed only in the nine open
                                                        ' statuses listed. Any other status, INDEFINITO
                                                        ' included, ends with -363.
                                                        If StatusOld = StatusChiamata.APERTA Or StatusOld = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Or StatusOld = StatusChiamata.APERTA_APPROVATA Or StatusOld = StatusChiamata.APERTA_ASSEGNATA Or StatusOld = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or StatusOld = StatusChiamata.APERTA_APPROVATA_ASSEGNATA Or StatusOld = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE Or StatusOld = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Or StatusOld = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE Then

                                                            ' Three scalar functions are evaluated with no FROM,
                                                            ' so exactly one row comes back. Their results fill
                                                            ' the "In" variables. A group passes the
                                                            ' authorisation checks when AutorizzatoA1 is true
                                                            ' and the group equals the value returned here. A
                                                            ' NULL result makes GetGuid throw, and the call
                                                            ' returns -1.
                                                            StringaServer = "select dbo.FNTicketObjectTipoGruppoSupporto1('" & SIDOrganizzazione.ToString & "', '" & SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & "),"
                                                            StringaServer += " dbo.FNTicketObjectTipoGruppoSupporto2('" & SIDOrganizzazione.ToString & "', '" & SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & "),"
                                                            StringaServer += " dbo.FNTicketObjectGruppoSupporto('" & SIDOrganizzazione.ToString & "', '" & SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ")"
                                                            '
                                                            Cm = New SqlCommand(StringaServer, Cn)

                                                            Cm.Transaction = Tran

                                                            ' LP 7 tags a failure of the FNTicketObject query,
                                                            ' reported as [SPChiamataAssegnaAMe - 0007].
                                                            LP = 7

                                                            Try
                                                                Dr = Cm.ExecuteReader
                                                            Catch ex As Exception
                                                                TerminaRoutine = True
                                                                StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                mySrvPipe.Send(StringaErrore.ToString)
                                                            End Try
                                                            '
                                                            If Not TerminaRoutine Then

                                                                With Dr
                                                                    ' The query has no FROM, so whenever it runs it
                                                                    ' yields a row.
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        '
                                                                        LocalAutomatism = 0
                                                                        '
                                                                        SIDTipoGruppoSupporto1In = .GetGuid(LocalAutomatism) 'SIDTipoGruppoSupporto1

                                                                        LocalAutomatism += 1

                                                                        SIDTipoGruppoSupporto2In = .GetGuid(LocalAutomatism) 'SIDTipoGruppoSupporto2
                                                                        '
                                                                        LocalAutomatism += 1
                                                                        '
                                                                        SIDGruppoSupportoIn = .GetGuid(LocalAutomatism) 'SIDGruppoSupporto

                                                                    End If
                                                                    .Close()
                                                                End With

                                                                ' This branch is not taken here, because Tipo is a
                                                                ' different value. VB's And still evaluates both
                                                                ' BinaryToString calls before deciding.
                                                                If Tipo = TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo And Not BinaryToString(SIDOperatoreAssegnatoOld) = BinaryToString(mySid) Then
                                                                    Tran.Rollback()
                                                                    Ritorno = -88
                                                                ElseIf CType(SIDOperatoreAssegnatoOld, SqlBinary) = SIDOperatoreAssegnazioneIn Then
                                                                    ' This branch runs when the ticket's current
                                                                    ' assignee already equals the requested assignee,
                                                                    ' which in this procedure is the caller. The
                                                                    ' comparison is on SqlBinary values. An assignee
                                                                    ' column that was NULL was read as empty binary and
                                                                    ' does not equal a real SID. Nothing is written and
                                                                    ' -386 is returned.
                                                                    Tran.Rollback()
                                                                    Ritorno = -386
                                                                ElseIf Tipo = TipoProcedura.SPChiamataAssegnaAMe And Not BinaryToString(mySid) = BinaryToString(CType(SIDOperatoreAssegnazioneIn, Byte())) Then
                                                                    Tran.Rollback()
                                                                    Ritorno = -275
                                                                ElseIf CType(Adesso, SqlDateTime) >= DataModificaOld Then
                                                                    '
                                                                    If SIDSospensioneIn <> GUID_SOSPENSIONE_AMMINISTRATIVA And SIDSospensioneIn <> GUID_SOSPENSIONE_RIAPERTURA_TICKET Then
                                                                        '
                                                                        '
                                                                        ' Gestione TipoGruppoSupporto 1
                                                                        ' Gestione TipoGruppoSupporto 2
                                                                        ' Gestione GruppoSupporto
                                                                        '
                                                                        LocalSID = GUID_NULLO
                                                                        ' LocalSID was reset just before this query, so this
                                                                        ' level's result cannot be carried over from the
                                                                        ' ticket read.
                                                                        StringaServer = "select SIDOrganizzazione"
                                                                        StringaServer = StringaServer & " from TipiGruppoSupporto1"
                                                                        StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                        ' These three queries check that the group hierarchy
                                                                        ' still exists for this organisation: the
                                                                        ' first-level type (-187), the second-level type
                                                                        ' under it (-188), and the group under both (-51).
                                                                        ' Each selects only SIDOrganizzazione, so a missing
                                                                        ' row leaves LocalSID at GUID_NULLO.
                                                                        StringaServer = StringaServer & "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                        '
                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                        Cm.Transaction = Tran

                                                                        ' LP 8 tags a failure of the first-level type
                                                                        ' lookup, reported as [SPChiamataAssegnaAMe - 0008].
                                                                        LP = 8

                                                                        Try
                                                                            Dr = Cm.ExecuteReader
                                                                        Catch ex As Exception
                                                                            TerminaRoutine = True
                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                        End Try
                                                                        '
                                                                        If Not TerminaRoutine Then

                                                                            With Dr
                                                                                If .HasRows Then
                                                                                    .Read()
                                                                                    ' The value read is the organisation key of the
                                                                                    ' matched row, which equals SIDOrganizzazione
                                                                                    ' because of the WHERE clause.
                                                                                    LocalSID = .GetGuid(0)
                                                                                End If
                                                                                .Close()
                                                                            End With
                                                                            '
                                                                            If CType(LocalSID, SqlGuid) = SIDOrganizzazione Then
                                                                                '
                                                                                LocalSID = GUID_NULLO
                                                                                '
                                                                                StringaServer = "select SIDOrganizzazione"
                                                                                ' A second-level type is looked up under its
                                                                                ' first-level type, so both keys filter the row.
                                                                                StringaServer = StringaServer & " from TipiGruppoSupporto2"
                                                                                StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                StringaServer = StringaServer & "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                                StringaServer = StringaServer & "   and SIDTipoGruppoSupporto2 = '" & SIDNuovoTipoGruppoSupporto2.ToString & "'"
                                                                                '
                                                                                Cm = New SqlCommand(StringaServer, Cn)

                                                                                Cm.Transaction = Tran

                                                                                ' LP 9 tags a failure of the second-level type
                                                                                ' lookup.
                                                                                LP = 9

                                                                                Try
                                                                                    Dr = Cm.ExecuteReader
                                                                                Catch ex As Exception
                                                                                    TerminaRoutine = True
                                                                                    StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                    mySrvPipe.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                If Not TerminaRoutine Then

                                                                                    With Dr
                                                                                        If .HasRows Then
                                                                                            .Read()
                                                                                            LocalSID = .GetGuid(0)
                                                                                        End If
                                                                                        .Close()
                                                                                    End With
                                                                                    '
                                                                                    If CType(LocalSID, SqlGuid) = SIDOrganizzazione Then
                                                                                        '
                                                                                        LocalSID = GUID_NULLO
                                                                                        '
                                                                                        StringaServer = "select SIDOrganizzazione"
                                                                                        ' The group row must match the organisation and all
                                                                                        ' three hierarchy keys.
                                                                                        StringaServer = StringaServer & " from GruppiSupporto"
                                                                                        StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                        StringaServer = StringaServer & "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                                        StringaServer = StringaServer & "   and SIDTipoGruppoSupporto2 = '" & SIDNuovoTipoGruppoSupporto2.ToString & "'"
                                                                                        StringaServer = StringaServer & "   and SIDGruppoSupporto = '" & SIDNuovoGruppoSupporto.ToString & "'"
                                                                                        '
                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                        Cm.Transaction = Tran

                                                                                        ' LP 10 tags a failure of the support group lookup.
                                                                                        LP = 10

                                                                                        Try
                                                                                            Dr = Cm.ExecuteReader
                                                                                        Catch ex As Exception
                                                                                            TerminaRoutine = True
                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                        '
                                                                                        If Not TerminaRoutine Then

                                                                                            With Dr
                                                                                                If .HasRows Then
                                                                                                    .Read()
                                                                                                    LocalSID = .GetGuid(0)
                                                                                                End If
                                                                                                .Close()
                                                                                            End With
                                                                                            '
                                                                                            If CType(LocalSID, SqlGuid) = SIDOrganizzazione Then
                                                                                                '
                                                                                                'Controllo Tipo Gruppo Supporto 1
                                                                                                '
                                                                                                StringaServer = "select dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione("
                                                                                                ' This function runs with no FROM, so one row comes
                                                                                                ' back. Its result, AutorizzatoA1, is used at all
                                                                                                ' three levels below.
                                                                                                StringaServer = StringaServer & "'" & SIDOrganizzazione.ToString & "',"
                                                                                                ' The problem types go in as quoted GUID text, in
                                                                                                ' the order they were read from the ticket.
                                                                                                StringaServer = StringaServer & "'" & SIDTipoProblema1.ToString & "',"
                                                                                                StringaServer = StringaServer & "'" & SIDTipoProblema2.ToString & "',"
                                                                                                StringaServer = StringaServer & "'" & SIDTipoProblema3.ToString & "')"
                                                                                                '
                                                                                                Cm = New SqlCommand(StringaServer, Cn)

                                                                                                Cm.Transaction = Tran

                                                                                                ' LP 11 tags a failure of the AutorizzatoA1 query.
                                                                                                LP = 11

                                                                                                Try
                                                                                                    Dr = Cm.ExecuteReader
                                                                                                Catch ex As Exception
                                                                                                    TerminaRoutine = True
                                                                                                    StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                    mySrvPipe.Send(StringaErrore.ToString)
                                                                                                End Try

                                                                                                If Not TerminaRoutine Then

                                                                                                    With Dr
                                                                                                        If .HasRows Then
                                                                                                            .Read()
                                                                                                            ' A NULL function result throws in GetBoolean and
                                                                                                            ' reaches the outer handler, which returns -1.
                                                                                                            AutorizzatoA1 = .GetBoolean(0)
                                                                                                        End If
                                                                                                        .Close()
                                                                                                    End With
                                                                                                    '
                                                                                                    'Controllo Tipo Gruppo Supporto 1
                                                                                                    '
                                                                                                    LocalSID = GUID_NULLO
                                                                                                    ' The FROM on TipiGruppoSupporto1 makes the function
                                                                                                    ' run only when the type row exists. With no row,
                                                                                                    ' AutorizzatoA2 stays False. GUID_NULLO fills the
                                                                                                    ' lower levels because only the first level is
                                                                                                    ' tested here.
                                                                                                    StringaServer = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                    StringaServer = StringaServer & "'" & SIDOrganizzazione.ToString & "',"
                                                                                                    StringaServer = StringaServer & "'" & SIDTipoProblema1.ToString & "',"
                                                                                                    StringaServer = StringaServer & "'" & SIDTipoProblema2.ToString & "',"
                                                                                                    StringaServer = StringaServer & "'" & SIDTipoProblema3.ToString & "',"
                                                                                                    StringaServer = StringaServer & "'" & SIDNuovoTipoGruppoSupporto1.ToString & "',"
                                                                                                    StringaServer = StringaServer & "'" & GUID_NULLO.ToString & "',"
                                                                                                    StringaServer = StringaServer & "'" & GUID_NULLO.ToString & "')"
                                                                                                    StringaServer = StringaServer & " from TipiGruppoSupporto1"
                                                                                                    StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                    StringaServer = StringaServer & "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                                                    '
                                                                                                    Cm = New SqlCommand(StringaServer, Cn)

                                                                                                    Cm.Transaction = Tran

                                                                                                    ' LP 12 tags a failure of the first-level
                                                                                                    ' authorisation query.
                                                                                                    LP = 12

                                                                                                    Try
                                                                                                        Dr = Cm.ExecuteReader
                                                                                                    Catch ex As Exception
                                                                                                        TerminaRoutine = True
                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                        mySrvPipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                    '
                                                                                                    If Not TerminaRoutine Then

                                                                                                        With Dr
                                                                                                            If .HasRows Then
                                                                                                                .Read()
                                                                                                                ' Example: with AutorizzatoA2 False, AutorizzatoA1
                                                                                                                ' True and the ticket's first-level type equal to
                                                                                                                ' SIDTipoGruppoSupporto1In, the level still passes.
                                                                                                                AutorizzatoA2 = .GetBoolean(0)
                                                                                                            End If
                                                                                                            .Close()
                                                                                                        End With
                                                                                                        '
                                                                                                        If AutorizzatoA2 Or (AutorizzatoA1 And SIDNuovoTipoGruppoSupporto1 = SIDTipoGruppoSupporto1In) Then
                                                                                                            '
                                                                                                            'Controllo Tipo Gruppo Supporto 2
                                                                                                            '
                                                                                                            LocalSID = GUID_NULLO
                                                                                                            ' The second call supplies the first two levels and
                                                                                                            ' leaves only the group as GUID_NULLO.
                                                                                                            StringaServer = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                            StringaServer = StringaServer & "'" & SIDOrganizzazione.ToString & "',"
                                                                                                            StringaServer = StringaServer & "'" & SIDTipoProblema1.ToString & "',"
                                                                                                            StringaServer = StringaServer & "'" & SIDTipoProblema2.ToString & "',"
                                                                                                            StringaServer = StringaServer & "'" & SIDTipoProblema3.ToString & "',"
                                                                                                            StringaServer = StringaServer & "'" & SIDNuovoTipoGruppoSupporto1.ToString & "',"
                                                                                                            StringaServer = StringaServer & "'" & SIDNuovoTipoGruppoSupporto2.ToString & "',"
                                                                                                            StringaServer = StringaServer & "'" & GUID_NULLO.ToString & "')"
                                                                                                            ' This query is restricted to the existing
                                                                                                            ' second-level row. With no row, AutorizzatoA3 stays
                                                                                                            ' False.
                                                                                                            StringaServer = StringaServer & " from TipiGruppoSupporto2"
                                                                                                            StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                            StringaServer = StringaServer & "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                                                            StringaServer = StringaServer & "   and SIDTipoGruppoSupporto2 = '" & SIDNuovoTipoGruppoSupporto2.ToString & "'"
                                                                                                            '
                                                                                                            Cm = New SqlCommand(StringaServer, Cn)

                                                                                                            Cm.Transaction = Tran

                                                                                                            ' LP 13 tags a failure of the second-level
                                                                                                            ' authorisation query.
                                                                                                            LP = 13

                                                                                                            Try
                                                                                                                Dr = Cm.ExecuteReader
                                                                                                            Catch ex As Exception
                                                                                                                TerminaRoutine = True
                                                                                                                StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                mySrvPipe.Send(StringaErrore.ToString)
                                                                                                            End Try
                                                                                                            '
                                                                                                            If Not TerminaRoutine Then

                                                                                                                With Dr
                                                                                                                    If .HasRows Then
                                                                                                                        .Read()
                                                                                                                        ' A NULL result here also throws and ends in -1
                                                                                                                        ' through the outer handler.
                                                                                                                        AutorizzatoA3 = .GetBoolean(0)
                                                                                                                    End If
                                                                                                                    .Close()
                                                                                                                End With
                                                                                                                '
                                                                                                                If AutorizzatoA3 Or (AutorizzatoA1 And SIDNuovoTipoGruppoSupporto2 = SIDTipoGruppoSupporto2In) Then
                                                                                                                    '
                                                                                                                    'Controllo Gruppo Supporto
                                                                                                                    '
                                                                                                                    LocalSID = GUID_NULLO
                                                                                                                    ' The third call supplies all three levels.
                                                                                                                    StringaServer = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                                    StringaServer = StringaServer & "'" & SIDOrganizzazione.ToString & "',"
                                                                                                                    StringaServer = StringaServer & "'" & SIDTipoProblema1.ToString & "',"
                                                                                                                    StringaServer = StringaServer & "'" & SIDTipoProblema2.ToString & "',"
                                                                                                                    StringaServer = StringaServer & "'" & SIDTipoProblema3.ToString & "',"
                                                                                                                    StringaServer = StringaServer & "'" & SIDNuovoTipoGruppoSupporto1.ToString & "',"
                                                                                                                    StringaServer = StringaServer & "'" & SIDNuovoTipoGruppoSupporto2.ToString & "',"
                                                                                                                    StringaServer = StringaServer & "'" & SIDNuovoGruppoSupporto.ToString & "')"
                                                                                                                    ' This query is restricted to the existing group
                                                                                                                    ' row. With no row, AutorizzatoA4 stays False.
                                                                                                                    StringaServer = StringaServer & " from GruppiSupporto"
                                                                                                                    StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                    StringaServer = StringaServer & "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                                                                    StringaServer = StringaServer & "   and SIDTipoGruppoSupporto2 = '" & SIDNuovoTipoGruppoSupporto2.ToString & "'"
                                                                                                                    StringaServer = StringaServer & "   and SIDGruppoSupporto = '" & SIDNuovoGruppoSupporto.ToString & "'"
                                                                                                                    '
                                                                                                                    Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                    Cm.Transaction = Tran

                                                                                                                    ' LP 14 tags a failure of the group authorisation
                                                                                                                    ' query.
                                                                                                                    LP = 14

                                                                                                                    Try
                                                                                                                        Dr = Cm.ExecuteReader
                                                                                                                    Catch ex As Exception
                                                                                                                        TerminaRoutine = True
                                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                        mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                    '
                                                                                                                    If Not TerminaRoutine Then

                                                                                                                        With Dr
                                                                                                                            If .HasRows Then
                                                                                                                                .Read()
                                                                                                                                AutorizzatoA4 = .GetBoolean(0)
                                                                                                                            End If
                                                                                                                            .Close()
                                                                                                                        End With
                                                                                                                        '
                                                                                                                        If AutorizzatoA4 Or (AutorizzatoA1 And SIDNuovoGruppoSupporto = SIDGruppoSupportoIn) Then
                                                                                                                            '
                                                                                                                            'Controllo Operatore NT
                                                                                                                            '
                                                                                                                            LocalSID = GUID_NULLO
                                                                                                                            '
                                                                                                                            StringaServer = "select SIDOrganizzazione"
                                                                                                                            ' Membership check on GruppiSupportoOperatori. Each
                                                                                                                            ' branch appends its own filters. For assignment to
                                                                                                                            ' oneself, the row must match the three group keys
                                                                                                                            ' and have SIDOperatoreNT equal to the caller. A
                                                                                                                            ' missing row leaves LocalSID at GUID_NULLO.
                                                                                                                            StringaServer = StringaServer & " from GruppiSupportoOperatori"
                                                                                                                            ' The organisation filter is common to every Case,
                                                                                                                            ' and each Case appends the rest.
                                                                                                                            StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                            '
                                                                                                                            Select Case Tipo
                                                                                                                                Case TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo
                                                                                                                                    If BinaryToString(CType(SIDOperatoreAssegnazioneIn, Byte())) <> "00" Then

                                                                                                                                        StringaServer = StringaServer & "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                                                                                        StringaServer = StringaServer & "   and SIDTipoGruppoSupporto2 = '" & SIDNuovoTipoGruppoSupporto2.ToString & "'"
                                                                                                                                        StringaServer = StringaServer & "   and SIDGruppoSupporto = '" & SIDNuovoGruppoSupporto.ToString & "'"
                                                                                                                                        StringaServer = StringaServer & "   and SIDOperatoreNT = " & BinaryToSQLString(CType(SIDOperatoreAssegnazioneIn, Byte()))

                                                                                                                                    End If

                                                                                                                                Case TipoProcedura.SPChiamataAssegnaNelMioGruppo
                                                                                                                                    StringaServer = StringaServer & "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                                                                                    StringaServer = StringaServer & "   and SIDTipoGruppoSupporto2 = '" & SIDNuovoTipoGruppoSupporto2.ToString & "'"
                                                                                                                                    StringaServer = StringaServer & "   and SIDGruppoSupporto = '" & SIDNuovoGruppoSupporto.ToString & "'"
                                                                                                                                    StringaServer = StringaServer & "   and SIDOperatoreNT = " & BinaryToSQLString(CType(SIDOperatoreAssegnazioneIn, Byte()))

                                                                                                                                ' This is the Case taken in this procedure.
                                                                                                                                Case TipoProcedura.SPChiamataAssegnaAMe
                                                                                                                                    StringaServer = StringaServer & "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                                                                                    StringaServer = StringaServer & "   and SIDTipoGruppoSupporto2 = '" & SIDNuovoTipoGruppoSupporto2.ToString & "'"
                                                                                                                                    StringaServer = StringaServer & "   and SIDGruppoSupporto = '" & SIDNuovoGruppoSupporto.ToString & "'"
                                                                                                                                    StringaServer = StringaServer & "   and SIDOperatoreNT = " & BinaryToSQLString(CType(SIDOperatoreAssegnazioneIn, Byte()))
                                                                                                                                    ' Both SIDOperatoreNT conditions carry the caller's
                                                                                                                                    ' SID here, because SIDOperatoreAssegnazioneIn was
                                                                                                                                    ' copied from mySid. Together they still require a
                                                                                                                                    ' single row for the caller.
                                                                                                                                    StringaServer = StringaServer & "   and SIDOperatoreNT = " & BinaryToSQLString(mySid)
                                                                                                                                    '
                                                                                                                                Case TipoProcedura.SPChiamataNonRiguardaMe
                                                                                                                                    StringaServer = StringaServer & "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                                                                                    StringaServer = StringaServer & "   and SIDTipoGruppoSupporto2 = '" & SIDNuovoTipoGruppoSupporto2.ToString & "'"
                                                                                                                                    StringaServer = StringaServer & "   and SIDGruppoSupporto = '" & SIDNuovoGruppoSupporto.ToString & "'"
                                                                                                                                    StringaServer = StringaServer & "   and SIDOperatoreNT = " & BinaryToSQLString(CType(SIDOperatoreAssegnazioneIn, Byte()))
                                                                                                                                    '
                                                                                                                            End Select

                                                                                                                            Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                            Cm.Transaction = Tran

                                                                                                                            ' LP 15 tags a failure of the membership query.
                                                                                                                            LP = 15

                                                                                                                            Try
                                                                                                                                Dr = Cm.ExecuteReader
                                                                                                                            Catch ex As Exception
                                                                                                                                TerminaRoutine = True
                                                                                                                                StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                            '
                                                                                                                            If Not TerminaRoutine Then

                                                                                                                                With Dr
                                                                                                                                    If .HasRows Then
                                                                                                                                        .Read()
                                                                                                                                        LocalSID = .GetGuid(0)
                                                                                                                                    End If
                                                                                                                                    .Close()
                                                                                                                                End With

                                                                                                                                ' Passing this test means the caller is listed in
                                                                                                                                ' GruppiSupportoOperatori for the ticket's current
                                                                                                                                ' group.
                                                                                                                                If CType(LocalSID, SqlGuid) = SIDOrganizzazione Then
                                                                                                                                    '
                                                                                                                                    LocalSID = GUID_NULLO

                                                                                                                                    ' Filters are appended only for
                                                                                                                                    ' SPChiamataAssegnaNelMioGruppo. In this procedure,
                                                                                                                                    ' therefore, any GruppiSupportoOperatori row of the
                                                                                                                                    ' organisation satisfies the query. Only an
                                                                                                                                    ' organisation with no such rows ends in -276.
                                                                                                                                    StringaServer = "select SIDOrganizzazione"
                                                                                                                                    StringaServer = StringaServer & " from GruppiSupportoOperatori"
                                                                                                                                    StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                    If Tipo = TipoProcedura.SPChiamataAssegnaNelMioGruppo Then
                                                                                                                                        StringaServer += "   and SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "'"
                                                                                                                                        StringaServer += "   and SIDTipoGruppoSupporto2 = '" & SIDNuovoTipoGruppoSupporto2.ToString & "'"
                                                                                                                                        StringaServer += "   and SIDGruppoSupporto = '" & SIDNuovoGruppoSupporto.ToString & "'"
                                                                                                                                        StringaServer += "   and SIDOperatoreNT = " & BinaryToSQLString(mySid)
                                                                                                                                    End If
                                                                                                                                    '
                                                                                                                                    Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                    Cm.Transaction = Tran

                                                                                                                                    ' LP 16 tags a failure of the organisation-wide
                                                                                                                                    ' operator query.
                                                                                                                                    LP = 16

                                                                                                                                    Try
                                                                                                                                        Dr = Cm.ExecuteReader
                                                                                                                                    Catch ex As Exception
                                                                                                                                        TerminaRoutine = True
                                                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                        mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                    '
                                                                                                                                    If Not TerminaRoutine Then

                                                                                                                                        With Dr
                                                                                                                                            If .HasRows Then
                                                                                                                                                .Read()
                                                                                                                                                LocalSID = .GetGuid(0)
                                                                                                                                            End If
                                                                                                                                            .Close()
                                                                                                                                        End With

                                                                                                                                        If CType(LocalSID, SqlGuid) = SIDOrganizzazione Then
                                                                                                                                            '
                                                                                                                                            SwTest = False
                                                                                                                                            '
                                                                                                                                            If CType(SIDTipoGruppoSupporto1Old, SqlGuid) <> SIDNuovoTipoGruppoSupporto1 Then
                                                                                                                                                '
                                                                                                                                                SwTest = True
                                                                                                                                            End If
                                                                                                                                            '
                                                                                                                                            If CType(SIDTipoGruppoSupporto2Old, SqlGuid) <> SIDNuovoTipoGruppoSupporto2 Then
                                                                                                                                                '
                                                                                                                                                SwTest = True
                                                                                                                                            End If
                                                                                                                                            '
                                                                                                                                            If CType(SIDGruppoSupportoOld, SqlGuid) <> SIDNuovoGruppoSupporto Then
                                                                                                                                                '
                                                                                                                                                SwTest = True
                                                                                                                                            End If
                                                                                                                                            '
                                                                                                                                            If DataAssegnazioneCorrenteOld <> DATA_DUMMY Then
                                                                                                                                                '
                                                                                                                                                SwTest = True
                                                                                                                                            End If
                                                                                                                                            '
                                                                                                                                            If BinaryToString(SIDOperatoreAssegnatoOld) <> BinaryToString(CType(SIDOperatoreAssegnazioneIn, Byte())) Then
                                                                                                                                                '
                                                                                                                                                SwTest = True
                                                                                                                                            End If
                                                                                                                                            '
                                                                                                                                            If SwTest Then
                                                                                                                                                '
                                                                                                                                                If swLog Then
                                                                                                                                                    '
                                                                                                                                                    LastProgressModify += 1
                                                                                                                                                    '
                                                                                                                                                End If

                                                                                                                                                ' SwTest above is true in these cases: any of the
                                                                                                                                                ' three groups would change, a current assignment
                                                                                                                                                ' date already exists, or the new assignee differs
                                                                                                                                                ' from the stored one. If none of these holds,
                                                                                                                                                ' nothing is written and -93 is returned. When swLog
                                                                                                                                                ' is on, LastProgressModify has already been raised
                                                                                                                                                ' by one. That same number goes to
                                                                                                                                                ' UltimoProgressivoModifica here, to the
                                                                                                                                                ' StoricoChiamateLogModifiche header row, and to
                                                                                                                                                ' every field-change row built by
                                                                                                                                                ' FunzioniLogModifiche. Example: with a stored value
                                                                                                                                                ' of 7, all of them use 8. With swLog off, the
                                                                                                                                                ' column is rewritten as 7 and no history rows are
                                                                                                                                                ' added.
                                                                                                                                                StringaServer = "update StoricoChiamate"
                                                                                                                                                ' SIDOperatoreAssegnazione records who made the
                                                                                                                                                ' assignment. It is always the caller's SID,
                                                                                                                                                ' whichever operator becomes the assignee.
                                                                                                                                                StringaServer = StringaServer & " set SIDOperatoreAssegnazione = " & BinaryToSQLString(mySid) & ","
                                                                                                                                                ' Clearing DataLavorazioneCorrente takes the ticket
                                                                                                                                                ' out of work on reassignment. The history step
                                                                                                                                                ' records this as a change from the old date to
                                                                                                                                                ' DATA_DUMMY, and only when a date had been set.
                                                                                                                                                StringaServer = StringaServer & "   DataLavorazioneCorrente = null,"

                                                                                                                                                ' Three Tipo values share one branch, and this
                                                                                                                                                ' procedure takes it.
                                                                                                                                                Select Case Tipo
                                                                                                                                                    Case TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo
                                                                                                                                                        '
                                                                                                                                                        StringaServer = StringaServer & "   SIDTipoGruppoSupporto1 = '" & SIDNuovoTipoGruppoSupporto1.ToString & "',"
                                                                                                                                                        StringaServer = StringaServer & "   SIDTipoGruppoSupporto2 = '" & SIDNuovoTipoGruppoSupporto2.ToString & "',"
                                                                                                                                                        StringaServer = StringaServer & "   SIDGruppoSupporto = '" & SIDNuovoGruppoSupporto.ToString & "',"
                                                                                                                                                        '
                                                                                                                                                        If BinaryToString(CType(SIDOperatoreAssegnazioneIn, Byte())) <> "00" Then
                                                                                                                                                            StringaServer = StringaServer & "   SIDOperatoreAssegnato = " & BinaryToSQLString(CType(SIDOperatoreAssegnazioneIn, Byte())) & ","
                                                                                                                                                        Else
                                                                                                                                                            StringaServer = StringaServer & "   SIDOperatoreAssegnato = null,"
                                                                                                                                                        End If

                                                                                                                                                    Case TipoProcedura.SPChiamataAssegnaNelMioGruppo, TipoProcedura.SPChiamataAssegnaAMe, TipoProcedura.SPChiamataNonRiguardaMe
                                                                                                                                                        ' The assignee becomes the caller's SID, written as
                                                                                                                                                        ' the SQL literal that BinaryToSQLString builds.
                                                                                                                                                        StringaServer = StringaServer & "   SIDOperatoreAssegnato = " & BinaryToSQLString(CType(SIDOperatoreAssegnazioneIn, Byte())) & ","

                                                                                                                                                End Select

                                                                                                                                                ' The first-assignment date and operator are written
                                                                                                                                                ' only in one case: DataPrimaAssegnazione is still
                                                                                                                                                ' unset (read as DATA_DUMMY, which is also what a
                                                                                                                                                ' NULL column becomes) and the new assignee is not
                                                                                                                                                ' the "00" marker. This procedure writes these two
                                                                                                                                                ' columns nowhere else, so once set they keep the
                                                                                                                                                ' earliest assignment.
                                                                                                                                                If CType(DataPrimaAssegnazioneOld, SqlDateTime) = DATA_DUMMY And Not BinaryToString(CType(SIDOperatoreAssegnazioneIn, Byte())) = "00" Then
                                                                                                                                                    '
                                                                                                                                                    StringaServer = StringaServer & "   DataPrimaAssegnazione = " & TimeToSQLString(Adesso) & ","
                                                                                                                                                    '
                                                                                                                                                    StringaServer = StringaServer & "   SIDOperatorePrimaAssegnazione = " & BinaryToSQLString(mySid) & ","

                                                                                                                                                End If
                                                                                                                                                '
                                                                                                                                                StringaServer = StringaServer & "   DataAssegnazioneCorrente = " & TimeToSQLString(Adesso) & ","
                                                                                                                                                ' DataModifica becomes Adesso, the same instant used
                                                                                                                                                ' for every date written in this call. A later call
                                                                                                                                                ' refuses with -96 if its own clock reads earlier
                                                                                                                                                ' than this value.
                                                                                                                                                StringaServer = StringaServer & "   DataModifica = " & TimeToSQLString(Adesso) & ","
                                                                                                                                                ' The modifier is always the caller, even when the
                                                                                                                                                ' assignee is a different operator.
                                                                                                                                                StringaServer = StringaServer & "   SIDOperatoreModifica = " & BinaryToSQLString(mySid) & ","
                                                                                                                                                ' This item closes the SET list, so it has no
                                                                                                                                                ' trailing comma. Every fragment before it ends with
                                                                                                                                                ' one. A new SET item has to keep that pattern or
                                                                                                                                                ' the statement will not parse.
                                                                                                                                                StringaServer = StringaServer & "   UltimoProgressivoModifica = " & CStr(LastProgressModify)
                                                                                                                                                '
                                                                                                                                                StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                StringaServer = StringaServer & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                StringaServer = StringaServer & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                StringaServer = StringaServer & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                '
                                                                                                                                                Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                Cm.Transaction = Tran

                                                                                                                                                ' LP 17 tags a failure of the ticket update,
                                                                                                                                                ' reported as [SPChiamataAssegnaAMe - 0017].
                                                                                                                                                LP = 17

                                                                                                                                                Try
                                                                                                                                                    ' The number of rows affected is not checked. The
                                                                                                                                                    ' step counts as passed whenever no exception is
                                                                                                                                                    ' raised.
                                                                                                                                                    Cm.ExecuteNonQuery()
                                                                                                                                                Catch ex As Exception
                                                                                                                                                    TerminaRoutine = True
                                                                                                                                                    StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                    mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                                '
                                                                                                                                                If Not TerminaRoutine Then

                                                                                                                                                    ' swLogWorkflowStatus holds the organisation's
                                                                                                                                                    ' TicketServerLavorazione, not a flag. It must equal
                                                                                                                                                    ' @@servername, ignoring case and surrounding
                                                                                                                                                    ' blanks. Unlike the HomeServer test, an empty value
                                                                                                                                                    ' does not pass here. A mismatch ends in -302, and
                                                                                                                                                    ' the ticket update just executed is rolled back
                                                                                                                                                    ' with everything else.
                                                                                                                                                    If swLogWorkflowStatus.Trim.ToUpper = mySrvName.Trim.ToUpper Then
                                                                                                                                                        '

                                                                                                                                                        StringaServer = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                                                        ' This closes the work period numbered by
                                                                                                                                                        ' UltimoProgressivoLavorazione, as read before the
                                                                                                                                                        ' update. If no row carries that number, zero rows
                                                                                                                                                        ' are updated and no error is raised, so the step
                                                                                                                                                        ' still counts as successful.
                                                                                                                                                        StringaServer = StringaServer & "   set DataFineLavorazione = " & TimeToSQLString(Adesso)
                                                                                                                                                        ' The period is closed at the same Adesso that was
                                                                                                                                                        ' written to the ticket.
                                                                                                                                                        StringaServer = StringaServer & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                        StringaServer = StringaServer & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                        StringaServer = StringaServer & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                        StringaServer = StringaServer & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                        ' The counter was read before this call changed
                                                                                                                                                        ' anything, and this procedure never advances it.
                                                                                                                                                        StringaServer = StringaServer & "   and ProgressivoLavorazione = " & LastProgressWorkPerformed.ToString
                                                                                                                                                        '
                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                        ' LP 18 tags a failure of the work-period close.
                                                                                                                                                        LP = 18

                                                                                                                                                        Try
                                                                                                                                                            ' With no work date, the statement is built but not
                                                                                                                                                            ' run, and the step counts as passed.
                                                                                                                                                            If DataLavorazioneCorrenteOld <> DATA_DUMMY Then Cm.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                        '
                                                                                                                                                        If Not TerminaRoutine Then

                                                                                                                                                            ' A note that is empty or only blanks adds no
                                                                                                                                                            ' work-log row. The assignment and its history are
                                                                                                                                                            ' still written.
                                                                                                                                                            If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then

                                                                                                                                                                ' Nine columns are listed and nine values follow, in
                                                                                                                                                                ' the same order. Adding a column means adding its
                                                                                                                                                                ' value at the matching position.
                                                                                                                                                                StringaServer = "insert into StoricoChiamateWorkLog"
                                                                                                                                                                StringaServer += " (SIDOrganizzazione,"
                                                                                                                                                                StringaServer += " SIDTipoChiamata,"
                                                                                                                                                                StringaServer += " AnnoRiferimento,"
                                                                                                                                                                StringaServer += " NumeroChiamata,"
                                                                                                                                                                StringaServer += " DataCreazione,"
                                                                                                                                                                StringaServer += " SIDUnico,"
                                                                                                                                                                StringaServer += " TestoWorkInfo,"
                                                                                                                                                                StringaServer += " SwPublic,"
                                                                                                                                                                StringaServer += " SIDOperatoreCreazione)"
                                                                                                                                                                StringaServer += " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                StringaServer += "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                ' Year and number go in as bare numbers, as in the
                                                                                                                                                                ' WHERE clauses.
                                                                                                                                                                StringaServer += AnnoRiferimento.ToString & ","
                                                                                                                                                                StringaServer += NumeroChiamata.ToString & ","
                                                                                                                                                                ' DataCreazione is the same Adesso as the ticket
                                                                                                                                                                ' update and the history rows.
                                                                                                                                                                StringaServer += TimeToSQLString(Adesso) & ","
                                                                                                                                                                ' Each work-log row gets a new GUID in SIDUnico, so
                                                                                                                                                                ' two notes written at the same Adesso stay
                                                                                                                                                                ' distinct.
                                                                                                                                                                StringaServer += "'" & System.Guid.NewGuid.ToString & "',"
                                                                                                                                                                ' The placeholder is bound by name to the parameter
                                                                                                                                                                ' added below.
                                                                                                                                                                StringaServer += "@TestoWorkInfo,"
                                                                                                                                                                ' ToSqlByte turns True into 1 and False into 0 in
                                                                                                                                                                ' the SQL text.
                                                                                                                                                                StringaServer += SwPublic.ToSqlByte.ToString & ","
                                                                                                                                                                ' The caller is recorded as the creator of the note.
                                                                                                                                                                StringaServer += BinaryToSQLString(mySid) & ")"
                                                                                                                                                                '
                                                                                                                                                                Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                Cm.Transaction = Tran
                                                                                                                                                                ' The work text is sent as an nvarchar(max)
                                                                                                                                                                ' parameter rather than spliced into the SQL text.
                                                                                                                                                                ' Quotes and long text reach the column unchanged.
                                                                                                                                                                Cm.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString

                                                                                                                                                                ' LP 19 tags a failure of the work-note insert.
                                                                                                                                                                LP = 19

                                                                                                                                                                Try
                                                                                                                                                                    Cm.ExecuteNonQuery()
                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                    TerminaRoutine = True
                                                                                                                                                                    StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                    mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                End Try
                                                                                                                                                                '
                                                                                                                                                            End If

                                                                                                                                                            ' Reached both when the note was written and when it
                                                                                                                                                            ' was skipped.
                                                                                                                                                            If Not TerminaRoutine Then

                                                                                                                                                                If swLog Then   'log modifica su chiamata abilitato
                                                                                                                                                                    ' tagLog holds TicketServerModifica. With change
                                                                                                                                                                    ' logging enabled, the assignment only succeeds when
                                                                                                                                                                    ' this column names the current server. Otherwise
                                                                                                                                                                    ' -94 is returned and everything written so far is
                                                                                                                                                                    ' rolled back. With logging disabled the column is
                                                                                                                                                                    ' not consulted and no history rows are written.
                                                                                                                                                                    If tagLog.Trim.ToUpper = mySrvName.Trim.ToUpper Then

                                                                                                                                                                        ' Declared inside the logging branch, so the re-read
                                                                                                                                                                        ' status exists only when history rows are written.
                                                                                                                                                                        Dim CurrentStatusOld As StatusChiamata

                                                                                                                                                                        ' The status is read again after the update, inside
                                                                                                                                                                        ' the same transaction, so it reflects the new
                                                                                                                                                                        ' assignment and the cleared work date. StatusOld
                                                                                                                                                                        ' still holds the status read before the update.
                                                                                                                                                                        ' Comparing the two decides whether a status-change
                                                                                                                                                                        ' history row and a status field-change row are
                                                                                                                                                                        ' written.
                                                                                                                                                                        CurrentStatusOld = Tran_LeggiStatoChiamata(Cn, Tran, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)


                                                                                                                                                                        ' Only a real status change advances
                                                                                                                                                                        ' UltimoProgressivoLogStatoEAssegnazioni and adds a
                                                                                                                                                                        ' row to StoricoChiamateLogStatoEAssegnazioni. Both
                                                                                                                                                                        ' use the stored counter plus one, so the ticket's
                                                                                                                                                                        ' counter and the Progressivo of the new log row
                                                                                                                                                                        ' stay equal. Example: a counter of 4 becomes 5, and
                                                                                                                                                                        ' the log row gets Progressivo 5.
                                                                                                                                                                        If StatusOld <> CurrentStatusOld Then
                                                                                                                                                                            StringaServer = "update StoricoChiamate"
                                                                                                                                                                            ' Only the counter changes here, because the
                                                                                                                                                                            ' assignment itself was written earlier.
                                                                                                                                                                            StringaServer += " set UltimoProgressivoLogStatoEAssegnazioni = " & (LastProgressLogStatusAndAssignment + 1).ToString
                                                                                                                                                                            StringaServer += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                                            StringaServer += "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                                            StringaServer += "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                                            StringaServer += "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                                            '
                                                                                                                                                                            Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                            Cm.Transaction = Tran

                                                                                                                                                                            ' LP 20 tags a failure of the counter update.
                                                                                                                                                                            LP = 20

                                                                                                                                                                            Try
                                                                                                                                                                                Cm.ExecuteNonQuery()
                                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                                TerminaRoutine = True
                                                                                                                                                                                StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                            End Try
                                                                                                                                                                            '
                                                                                                                                                                            If Not TerminaRoutine Then

                                                                                                                                                                                ' Twelve columns are listed and twelve values
                                                                                                                                                                                ' follow, in the same order.
                                                                                                                                                                                StringaServer = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                                                                StringaServer += "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                                                                StringaServer += "   StatoChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
                                                                                                                                                                                StringaServer += "   SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                                                                StringaServer += "   DataModifica, SIDOperatoreModifica)"


                                                                                                                                                                                StringaServer += " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                StringaServer += "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                StringaServer += AnnoRiferimento.ToString & ","
                                                                                                                                                                                StringaServer += NumeroChiamata.ToString & ","
                                                                                                                                                                                ' Recomputed from the unchanged variable, so it
                                                                                                                                                                                ' equals the counter value just stored. Example: a
                                                                                                                                                                                ' stored 9 gives 10 in both places.
                                                                                                                                                                                StringaServer += (LastProgressLogStatusAndAssignment + 1).ToString & ","
                                                                                                                                                                                ' The status column is filled by dbo.FNTicketStatus
                                                                                                                                                                                ' when the insert runs. That is after the update, so
                                                                                                                                                                                ' it records the status after the assignment, not
                                                                                                                                                                                ' StatusOld.
                                                                                                                                                                                StringaServer += "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                StringaServer += "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                StringaServer += AnnoRiferimento.ToString & ","
                                                                                                                                                                                StringaServer += NumeroChiamata.ToString & "),"
                                                                                                                                                                                ' These are the new groups, equal to the old ones in
                                                                                                                                                                                ' this procedure.
                                                                                                                                                                                StringaServer += "'" & SIDNuovoTipoGruppoSupporto1.ToString & "',"
                                                                                                                                                                                StringaServer += "'" & SIDNuovoTipoGruppoSupporto2.ToString & "',"
                                                                                                                                                                                StringaServer += "'" & SIDNuovoGruppoSupporto.ToString & "',"

                                                                                                                                                                                ' "00" marks no operator. In that case the log row
                                                                                                                                                                                ' stores NULL rather than the marker's bytes,
                                                                                                                                                                                ' matching how the ticket update writes the
                                                                                                                                                                                ' assignee.
                                                                                                                                                                                If BinaryToString(CType(SIDOperatoreAssegnazioneIn, Byte())) <> "00" Then
                                                                                                                                                                                    '
                                                                                                                                                                                    StringaServer += BinaryToSQLString(CType(SIDOperatoreAssegnazioneIn, Byte())) & ","
                                                                                                                                                                                    '
                                                                                                                                                                                Else
                                                                                                                                                                                    '
                                                                                                                                                                                    StringaServer += "null,"
                                                                                                                                                                                    '
                                                                                                                                                                                End If
                                                                                                                                                                                '
                                                                                                                                                                                StringaServer += TimeToSQLString(Adesso) & ","
                                                                                                                                                                                ' DataModifica is Adesso and the modifier is the
                                                                                                                                                                                ' caller, as in the ticket update.
                                                                                                                                                                                StringaServer += BinaryToSQLString(mySid) & ")"
                                                                                                                                                                                '
                                                                                                                                                                                Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                Cm.Transaction = Tran

                                                                                                                                                                                ' LP 21 tags a failure of the status-log insert.
                                                                                                                                                                                LP = 21

                                                                                                                                                                                Try
                                                                                                                                                                                    Cm.ExecuteNonQuery()
                                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                                    TerminaRoutine = True
                                                                                                                                                                                    ' From this step on, the failing path ends at the
                                                                                                                                                                                    ' Rollback after the mail block, and that Rollback
                                                                                                                                                                                    ' does not set Ritorno. Each step therefore sets -1
                                                                                                                                                                                    ' itself; otherwise Ritorno would leave the
                                                                                                                                                                                    ' procedure unset.
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                    mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try
                                                                                                                                                                            Else

                                                                                                                                                                                ' The counter update failed inside its own Try,
                                                                                                                                                                                ' which only sets TerminaRoutine. Ritorno is set
                                                                                                                                                                                ' here so the result is -1 instead of unset.
                                                                                                                                                                                Ritorno = -1

                                                                                                                                                                            End If

                                                                                                                                                                        End If

                                                                                                                                                                        ' Runs whether or not a status change was logged,
                                                                                                                                                                        ' provided nothing has failed.
                                                                                                                                                                        If Not TerminaRoutine Then

                                                                                                                                                                            ' The header row for ProgressivoModifica =
                                                                                                                                                                            ' LastProgressModify is written before the
                                                                                                                                                                            ' field-change rows that carry the same number. It
                                                                                                                                                                            ' records the date and the caller for the whole set.
                                                                                                                                                                            StringaServer = "insert into StoricoChiamateLogModifiche"
                                                                                                                                                                            StringaServer = StringaServer & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                                                            StringaServer = StringaServer & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                            StringaServer = StringaServer & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                            StringaServer = StringaServer & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                            StringaServer = StringaServer & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                                                                            ' This is the same number written to
                                                                                                                                                                            ' UltimoProgressivoModifica in the ticket update.
                                                                                                                                                                            StringaServer = StringaServer & CStr(LastProgressModify) & ","
                                                                                                                                                                            StringaServer = StringaServer & TimeToSQLString(Adesso) & ","
                                                                                                                                                                            ' The header names the caller as modifier, matching
                                                                                                                                                                            ' SIDOperatoreModifica on the ticket.
                                                                                                                                                                            StringaServer = StringaServer & BinaryToSQLString(mySid) & ")"
                                                                                                                                                                            '
                                                                                                                                                                            Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                            Cm.Transaction = Tran

                                                                                                                                                                            ' LP 22 tags a failure of the header insert.
                                                                                                                                                                            LP = 22

                                                                                                                                                                            Try
                                                                                                                                                                                Cm.ExecuteNonQuery()
                                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                                TerminaRoutine = True
                                                                                                                                                                                Ritorno = -1
                                                                                                                                                                                StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                            End Try

                                                                                                                                                                            ' Each field-change row below is written only when
                                                                                                                                                                            ' that field changed. Each step runs only if every
                                                                                                                                                                            ' earlier one succeeded. A failure sets -1 and leads
                                                                                                                                                                            ' to the Rollback after the mail block.
                                                                                                                                                                            If Not TerminaRoutine Then
                                                                                                                                                                                '
                                                                                                                                                                                'stato chiamata
                                                                                                                                                                                '
                                                                                                                                                                                If Not TerminaRoutine Then
                                                                                                                                                                                    ' StatusOld is the status before the update, and
                                                                                                                                                                                    ' CurrentStatusOld is the status re-read after it.
                                                                                                                                                                                    If StatusOld <> CurrentStatusOld Then
                                                                                                                                                                                        ' The status change is stored as the byte values of
                                                                                                                                                                                        ' the enum, old first, then new.
                                                                                                                                                                                        StringaServer = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, LastProgressModify, CodiceCampoModificatoInChiamata.CampoStatusChiamata, CByte(StatusOld).ToString, CByte(CurrentStatusOld).ToString)
                                                                                                                                                                                        '
                                                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                                                        ' LP 23 tags a failure of the status field-change
                                                                                                                                                                                        ' row.
                                                                                                                                                                                        LP = 23

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cm.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                                '
                                                                                                                                                                                'data prima assegnazione
                                                                                                                                                                                '
                                                                                                                                                                                If Not TerminaRoutine Then
                                                                                                                                                                                    ' This repeats the exact test that added
                                                                                                                                                                                    ' DataPrimaAssegnazione to the update, so the stored
                                                                                                                                                                                    ' data and its history agree.
                                                                                                                                                                                    If CType(DataPrimaAssegnazioneOld, SqlDateTime) = DATA_DUMMY And Not BinaryToString(CType(SIDOperatoreAssegnazioneIn, Byte())) = "00" Then
                                                                                                                                                                                        ' This row is written when the first-assignment date
                                                                                                                                                                                        ' was unset, as a change from DATA_DUMMY to Adesso.
                                                                                                                                                                                        StringaServer = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, LastProgressModify, CodiceCampoModificatoInChiamata.CampoDataPrimaAssegnazione, CType(DATA_DUMMY, DateTime), Adesso)
                                                                                                                                                                                        '
                                                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                                                        ' LP 24 tags a failure of the first-assignment date
                                                                                                                                                                                        ' row.
                                                                                                                                                                                        LP = 24

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cm.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                                '
                                                                                                                                                                                'operatore prima assegnazione
                                                                                                                                                                                '
                                                                                                                                                                                If Not TerminaRoutine Then
                                                                                                                                                                                    If CType(DataPrimaAssegnazioneOld, SqlDateTime) = DATA_DUMMY And Not BinaryToString(CType(SIDOperatoreAssegnazioneIn, Byte())) = "00" Then
                                                                                                                                                                                        ' The condition is the same as for the date above.
                                                                                                                                                                                        ' The old value is what was read (empty binary when
                                                                                                                                                                                        ' the column was NULL), and the new one is the
                                                                                                                                                                                        ' caller's SID.
                                                                                                                                                                                        StringaServer = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, LastProgressModify, CodiceCampoModificatoInChiamata.CampoSIDOperatorePrimaAssegnazione, SIDOperatorePrimaAssegnazioneOld, mySid)
                                                                                                                                                                                        '
                                                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                                                        ' LP 25 tags a failure of the first-assignment
                                                                                                                                                                                        ' operator row.
                                                                                                                                                                                        LP = 25

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cm.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                                '
                                                                                                                                                                                'data assegnazione corrente
                                                                                                                                                                                '
                                                                                                                                                                                If Not TerminaRoutine Then
                                                                                                                                                                                    ' The old current-assignment date is compared with
                                                                                                                                                                                    ' Adesso, which was just written. When the ticket
                                                                                                                                                                                    ' had no current assignment, the old value is
                                                                                                                                                                                    ' DATA_DUMMY and is logged as such.
                                                                                                                                                                                    If DataAssegnazioneCorrenteOld <> CType(Adesso, SqlDateTime) Then
                                                                                                                                                                                        ' DATA_DUMMY converts to DateTime like any other
                                                                                                                                                                                        ' date, so an unset old date is logged as that
                                                                                                                                                                                        ' value.
                                                                                                                                                                                        StringaServer = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, LastProgressModify, CodiceCampoModificatoInChiamata.CampoDataAssegnazioneCorrente, CType(DataAssegnazioneCorrenteOld, DateTime), Adesso)
                                                                                                                                                                                        '
                                                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                                                        ' LP 26 tags a failure of the current-assignment
                                                                                                                                                                                        ' date row.
                                                                                                                                                                                        LP = 26

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cm.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                                '
                                                                                                                                                                                'data lavorazione corrente
                                                                                                                                                                                '
                                                                                                                                                                                If Not TerminaRoutine Then
                                                                                                                                                                                    ' This row is written only when a work date existed.
                                                                                                                                                                                    ' DATA_DUMMY is passed as the new value for the NULL
                                                                                                                                                                                    ' just written.
                                                                                                                                                                                    If DataLavorazioneCorrenteOld <> DATA_DUMMY Then
                                                                                                                                                                                        ' The old value is the work date that was read. The
                                                                                                                                                                                        ' new value is DATA_DUMMY, which stands for the NULL
                                                                                                                                                                                        ' just written.
                                                                                                                                                                                        StringaServer = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, LastProgressModify, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, CType(DataLavorazioneCorrenteOld, DateTime), CType(DATA_DUMMY, DateTime))
                                                                                                                                                                                        '
                                                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                                                        ' LP 27 tags a failure of the work-date row.
                                                                                                                                                                                        LP = 27

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cm.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                                '
                                                                                                                                                                                'Tipo gruppo supporto 1
                                                                                                                                                                                '
                                                                                                                                                                                If Not TerminaRoutine Then
                                                                                                                                                                                    ' In this procedure the new groups are copies of the
                                                                                                                                                                                    ' stored ones. These three group comparisons find no
                                                                                                                                                                                    ' difference and add no rows.
                                                                                                                                                                                    If CType(SIDTipoGruppoSupporto1Old, SqlGuid) <> SIDNuovoTipoGruppoSupporto1 Then
                                                                                                                                                                                        StringaServer = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, LastProgressModify, CodiceCampoModificatoInChiamata.CampoSIDTipoGruppoSupporto1, SIDTipoGruppoSupporto1Old.ToString, SIDNuovoTipoGruppoSupporto1.ToString)
                                                                                                                                                                                        '
                                                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                                                        ' LP 28 tags a failure of the first-level group row.
                                                                                                                                                                                        LP = 28

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cm.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                                '
                                                                                                                                                                                'Tipo gruppo supporto 2
                                                                                                                                                                                '
                                                                                                                                                                                If Not TerminaRoutine Then
                                                                                                                                                                                    If CType(SIDTipoGruppoSupporto2Old, SqlGuid) <> SIDNuovoTipoGruppoSupporto2 Then
                                                                                                                                                                                        StringaServer = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, LastProgressModify, CodiceCampoModificatoInChiamata.CampoSIDTipoGruppoSupporto2, SIDTipoGruppoSupporto2Old.ToString, SIDNuovoTipoGruppoSupporto2.ToString)
                                                                                                                                                                                        '
                                                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                                                        ' LP 29 tags a failure of the second-level group
                                                                                                                                                                                        ' row.
                                                                                                                                                                                        LP = 29

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cm.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                                '
                                                                                                                                                                                'Gruppo supporto
                                                                                                                                                                                '
                                                                                                                                                                                If Not TerminaRoutine Then
                                                                                                                                                                                    If CType(SIDGruppoSupportoOld, SqlGuid) <> SIDNuovoGruppoSupporto Then
                                                                                                                                                                                        StringaServer = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, LastProgressModify, CodiceCampoModificatoInChiamata.CampoSIDGruppoSupporto, SIDGruppoSupportoOld.ToString, SIDNuovoGruppoSupporto.ToString)
                                                                                                                                                                                        '
                                                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                                                        ' LP 30 tags a failure of the support group row.
                                                                                                                                                                                        LP = 30

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cm.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                                '
                                                                                                                                                                                'Operatore assegnato
                                                                                                                                                                                '
                                                                                                                                                                                If Not TerminaRoutine Then
                                                                                                                                                                                    ' Assignee history: the old value comes from
                                                                                                                                                                                    ' StoricoChiamate, and the new one is the caller's
                                                                                                                                                                                    ' SID as held in SIDOperatoreAssegnazioneIn.
                                                                                                                                                                                    If BinaryToString(SIDOperatoreAssegnatoOld) <> BinaryToString(CType(SIDOperatoreAssegnazioneIn, Byte())) Then
                                                                                                                                                                                        ' The new value is passed as SqlBinary here, while
                                                                                                                                                                                        ' the first-assignment row passes mySid as a byte
                                                                                                                                                                                        ' array.
                                                                                                                                                                                        StringaServer = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, LastProgressModify, CodiceCampoModificatoInChiamata.CampoSIDOperatoreAssegnato, SIDOperatoreAssegnatoOld, SIDOperatoreAssegnazioneIn)
                                                                                                                                                                                        '
                                                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                                                        ' LP 31 tags a failure of the assignee row.
                                                                                                                                                                                        LP = 31

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cm.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                                '
                                                                                                                                                                                ' SIDOperatoreAssegnazione()
                                                                                                                                                                                '
                                                                                                                                                                                If Not TerminaRoutine Then
                                                                                                                                                                                    ' SIDOperatoreAssegnazioneOld is Nothing when the
                                                                                                                                                                                    ' column was NULL, not empty binary like the other
                                                                                                                                                                                    ' SIDs read above. The comparison then runs against
                                                                                                                                                                                    ' Nothing.
                                                                                                                                                                                    If BinaryToString(SIDOperatoreAssegnazioneOld) <> BinaryToString(mySid) Then
                                                                                                                                                                                        ' The new value is the caller's SID, the same value
                                                                                                                                                                                        ' written to SIDOperatoreAssegnazione in the update.
                                                                                                                                                                                        StringaServer = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, LastProgressModify, CodiceCampoModificatoInChiamata.CampoSIDOperatoreAssegnazione, SIDOperatoreAssegnazioneOld, mySid)
                                                                                                                                                                                        '
                                                                                                                                                                                        Cm = New SqlCommand(StringaServer, Cn)

                                                                                                                                                                                        Cm.Transaction = Tran

                                                                                                                                                                                        ' LP 32 tags a failure of the assigning-operator
                                                                                                                                                                                        ' row, the last history step before the
                                                                                                                                                                                        ' notification.
                                                                                                                                                                                        LP = 32

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cm.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            TerminaRoutine = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            mySrvPipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                        '
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                            End If
                                                                                                                                                                        End If
                                                                                                                                                                    Else
                                                                                                                                                                        ' Setting TerminaRoutine, not only Ritorno, makes
                                                                                                                                                                        ' the mail block skip. Control then reaches the
                                                                                                                                                                        ' Rollback below it, so -94 stays the result.
                                                                                                                                                                        TerminaRoutine = True
                                                                                                                                                                        Ritorno = -94
                                                                                                                                                                    End If
                                                                                                                                                                End If
                                                                                                                                                                ''
                                                                                                                                                                If Not TerminaRoutine Then

                                                                                                                                                                    ' The mail object is built on the same connection
                                                                                                                                                                    ' and transaction. Whatever it reads already sees
                                                                                                                                                                    ' the uncommitted assignment, and whatever it writes
                                                                                                                                                                    ' is committed or rolled back with it. An exception
                                                                                                                                                                    ' thrown inside it is caught by the outer handler,
                                                                                                                                                                    ' which rolls back the whole assignment and returns
                                                                                                                                                                    ' -1.
                                                                                                                                                                    OggettoMail = New LanleRix.Database.OggettoMail(Cn, Tran, SIDOrganizzazione)

                                                                                                                                                                    ' These arguments are the values read before the
                                                                                                                                                                    ' update: the previous status, the previous
                                                                                                                                                                    ' current-assignment date (DATA_DUMMY when none was
                                                                                                                                                                    ' set), the login name of the previous assigning
                                                                                                                                                                    ' operator, the login name of the previous assignee,
                                                                                                                                                                    ' and the work note with its public flag as passed
                                                                                                                                                                    ' in. Passing the freshly written values instead
                                                                                                                                                                    ' would change what the notification reports as the
                                                                                                                                                                    ' prior state.
                                                                                                                                                                    If OggettoMail.InviaMessaggi_TicketAssegnazioneAOperatore(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatusOld, CType(DataAssegnazioneCorrenteOld, DateTime), TicketNewKey, TicketNewFullNameOld, TestoWorkinfo, SwPublic) Then

                                                                                                                                                                        ' 2 means the assignment is about to be committed
                                                                                                                                                                        ' and the notification call returned True.
                                                                                                                                                                        Ritorno = 2

                                                                                                                                                                    Else

                                                                                                                                                                        ' 20 means the assignment is still committed. Only
                                                                                                                                                                        ' the notification call returned False.
                                                                                                                                                                        Ritorno = 20

                                                                                                                                                                    End If

                                                                                                                                                                    ' This is the only Commit in the procedure. Every
                                                                                                                                                                    ' statement since BeginTransaction becomes visible
                                                                                                                                                                    ' here at once: the ticket update, the closed work
                                                                                                                                                                    ' period, the work note and all history rows. Any
                                                                                                                                                                    ' path that does not reach this line leaves none of
                                                                                                                                                                    ' them behind. Both Ritorno 2 and 20 arrive here, so
                                                                                                                                                                    ' a notification that returns False does not undo
                                                                                                                                                                    ' the assignment.
                                                                                                                                                                    Tran.Commit()
                                                                                                                                                                Else
                                                                                                                                                                    ' The reason is already in Ritorno: -94, or -1 set
                                                                                                                                                                    ' by the failing history step.
                                                                                                                                                                    Tran.Rollback()
                                                                                                                                                                End If
                                                                                                                                                            Else
                                                                                                                                                                ' The work-log insert failed.
                                                                                                                                                                Tran.Rollback()
                                                                                                                                                                ' The Rollback also discards the ticket update and
                                                                                                                                                                ' the closed work period that already ran.
                                                                                                                                                                Ritorno = -1
                                                                                                                                                            End If
                                                                                                                                                        Else
                                                                                                                                                            ' Closing the work period failed.
                                                                                                                                                            Tran.Rollback()
                                                                                                                                                            ' The ticket update that already ran is discarded
                                                                                                                                                            ' with the failed close.
                                                                                                                                                            Ritorno = -1
                                                                                                                                                        End If
                                                                                                                                                    Else
                                                                                                                                                        ' -302: TicketServerLavorazione does not name this
                                                                                                                                                        ' server. The StoricoChiamate update has already run
                                                                                                                                                        ' inside the transaction and is discarded by this
                                                                                                                                                        ' Rollback.
                                                                                                                                                        Tran.Rollback()
                                                                                                                                                        Ritorno = -302
                                                                                                                                                    End If
                                                                                                                                                Else
                                                                                                                                                    ' The StoricoChiamate update failed.
                                                                                                                                                    Tran.Rollback()
                                                                                                                                                    ' Nothing has been written yet, so the Rollback
                                                                                                                                                    ' leaves the ticket as it was.
                                                                                                                                                    Ritorno = -1
                                                                                                                                                End If
                                                                                                                                            Else
                                                                                                                                                ' -93: the assignment would change nothing stored on
                                                                                                                                                ' the ticket, so nothing is written.
                                                                                                                                                Tran.Rollback()
                                                                                                                                                Ritorno = -93
                                                                                                                                            End If
                                                                                                                                        Else
                                                                                                                                            ' -276: the organisation has no row in
                                                                                                                                            ' GruppiSupportoOperatori.
                                                                                                                                            Tran.Rollback()
                                                                                                                                            Ritorno = -276
                                                                                                                                        End If
                                                                                                                                    Else
                                                                                                                                        ' The organisation-wide operator query failed.
                                                                                                                                        Tran.Rollback()
                                                                                                                                        Ritorno = -1
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    Tran.Rollback()
                                                                                                                                    ' In this procedure SIDOperatoreAssegnazioneIn holds
                                                                                                                                    ' the same bytes as mySid, so a caller who is not a
                                                                                                                                    ' member of the ticket's group gets -277. -101 is
                                                                                                                                    ' returned only when the requested assignee differs
                                                                                                                                    ' from the caller.
                                                                                                                                    If Tipo = TipoProcedura.SPChiamataAssegnaAMe Then
                                                                                                                                        If BinaryToString(CType(SIDOperatoreAssegnazioneIn, Byte())) <> BinaryToString(mySid) Then
                                                                                                                                            Ritorno = -101
                                                                                                                                        Else
                                                                                                                                            Ritorno = -277
                                                                                                                                        End If
                                                                                                                                    Else
                                                                                                                                        Ritorno = -277
                                                                                                                                    End If
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                Tran.Rollback()
                                                                                                                                ' The membership query failed.
                                                                                                                                Ritorno = -1
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' The group passes in two cases: AutorizzatoA4 is
                                                                                                                            ' true, or AutorizzatoA1 is true and the group
                                                                                                                            ' equals SIDGruppoSupportoIn. Otherwise -228.
                                                                                                                            Tran.Rollback()
                                                                                                                            Ritorno = -228
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        Tran.Rollback()
                                                                                                                        ' The group authorisation query failed.
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' The second-level type passes in two cases:
                                                                                                                    ' AutorizzatoA3 is true, or AutorizzatoA1 is true
                                                                                                                    ' and the second-level type equals
                                                                                                                    ' SIDTipoGruppoSupporto2In. AutorizzatoA1 is paired
                                                                                                                    ' only with this level's own match. Otherwise -227.
                                                                                                                    Tran.Rollback()
                                                                                                                    Ritorno = -227
                                                                                                                End If
                                                                                                            Else
                                                                                                                Tran.Rollback()
                                                                                                                ' The second-level authorisation query failed.
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' The first-level type passes in two cases:
                                                                                                            ' AutorizzatoA2 is true, or AutorizzatoA1 is true
                                                                                                            ' and the type equals SIDTipoGruppoSupporto1In.
                                                                                                            ' Otherwise -226.
                                                                                                            Tran.Rollback()
                                                                                                            Ritorno = -226
                                                                                                        End If
                                                                                                    Else
                                                                                                        Tran.Rollback()
                                                                                                        ' The first-level authorisation query failed.
                                                                                                        Ritorno = -1
                                                                                                    End If
                                                                                                Else
                                                                                                    Tran.Rollback()
                                                                                                    ' The AutorizzatoA1 query failed.
                                                                                                    Ritorno = -1
                                                                                                End If
                                                                                            Else
                                                                                                ' -51: the support group is not found under those
                                                                                                ' two types.
                                                                                                Tran.Rollback()
                                                                                                Ritorno = -51
                                                                                            End If
                                                                                        Else
                                                                                            Tran.Rollback()
                                                                                            ' The support group lookup failed.
                                                                                            Ritorno = -1
                                                                                        End If
                                                                                    Else
                                                                                        ' -188: the second-level type is not found under
                                                                                        ' that first-level type.
                                                                                        Tran.Rollback()
                                                                                        Ritorno = -188
                                                                                    End If
                                                                                Else
                                                                                    Tran.Rollback()
                                                                                    ' The second-level type lookup failed.
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                ' -187: the ticket's first-level group type is not
                                                                                ' found for this organisation.
                                                                                Tran.Rollback()
                                                                                Ritorno = -187
                                                                            End If
                                                                        Else
                                                                            Tran.Rollback()
                                                                            ' The first-level type lookup failed.
                                                                            Ritorno = -1
                                                                        End If
                                                                    Else
                                                                        ' The administrative suspension and the reopening
                                                                        ' suspension block every assignment and return -95.
                                                                        ' A ticket with no suspension passes: a NULL
                                                                        ' SIDSospensione was read as GUID_NULLO. A ticket
                                                                        ' with any other suspension also passes.
                                                                        Tran.Rollback()
                                                                        Ritorno = -95
                                                                    End If
                                                                Else
                                                                    ' This branch runs when the ticket's stored
                                                                    ' DataModifica is later than Adesso, the server
                                                                    ' clock taken at the start of this call. A row whose
                                                                    ' last modification lies ahead of the current time
                                                                    ' is not touched. The caller gets -96 and nothing is
                                                                    ' written.
                                                                    Tran.Rollback()
                                                                    Ritorno = -96
                                                                End If
                                                            Else
                                                                Tran.Rollback()
                                                                ' The FNTicketObject query failed.
                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            ' -363: the ticket is not in one of the open
                                                            ' statuses.
                                                            Tran.Rollback()
                                                            Ritorno = -363
                                                        End If
                                                    Else
                                                        ' -86: the ticket was not found for this
                                                        ' organisation.
                                                        Tran.Rollback()
                                                        Ritorno = -86
                                                    End If
                                                Else
                                                    Tran.Rollback()
                                                    ' The ticket read failed.
                                                    Ritorno = -1
                                                End If
                                            Else
                                                ' -6: HomeServer names a different server.
                                                Tran.Rollback()
                                                Ritorno = -6
                                            End If
                                        Else
                                            ' -5: the organisation was not found.
                                            Tran.Rollback()
                                            Ritorno = -5
                                        End If
                                    Else
                                        Tran.Rollback()
                                        ' The organisation query failed.
                                        Ritorno = -1
                                    End If
                                Else
                                    ' -4: maintenance is active, or Configurazione has no row.
                                    Tran.Rollback()
                                    Ritorno = -4
                                End If
                            Else
                                Tran.Rollback()
                                ' The configuration query failed.
                                Ritorno = -1
                            End If
                        Else
                            ' -3: the value returned by LX001 did not match the one derived from
                            ' the year.
                            Tran.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        Tran.Rollback()
                        ' LX001 raised an error while executing.
                        Ritorno = -1
                    End If
                Else
                    Tran.Rollback()
                    ' Creating the LX001 command failed.
                    Ritorno = -1
                End If
            Else
                Tran.Rollback()
                ' The server-name and SID query failed. Nothing has been written, so the Rollback
                ' only ends the transaction.
                Ritorno = -1
            End If

        Catch ex As Exception

            ' The outer handler catches everything not wrapped in a step's own Try: typed reads of
            ' NULL columns, the CInt of a NULL output, or an exception from the mail object. The
            ' "0000 - LP:" prefix tells these apart from step failures. LP shows the last step
            ' started.
            StringaErrore = "[" & Tipo.ToString & " - 0000 - LP: " & Microsoft.VisualBasic.Right("0000" & LP.ToString, 4) & "] - " & ex.Message
            ' The message goes to the client before the cleanup, so it is sent even if the cleanup
            ' that follows throws.
            mySrvPipe.Send(StringaErrore.ToString)

            ' Closing the reader first means no reader is still open on Cn when the rollback runs.
            If Not Dr Is Nothing AndAlso Not Dr.IsClosed Then Dr.Close()
            ' Tran is Nothing only when the failure happens before BeginTransaction, for example
            ' while opening the context connection.
            If Not Tran Is Nothing Then Tran.Rollback()

            ' Every exception that reaches this handler gives -1, whichever step was running.
            Ritorno = -1

        Finally
            ' Runs on every exit, including the probe return and the outer Catch.
            If Not Cn Is Nothing Then Cn.Dispose()
        End Try

    End Sub

End Class
