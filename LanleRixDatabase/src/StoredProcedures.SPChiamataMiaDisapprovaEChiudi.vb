' Rejects and closes a ticket awaiting approval, as a SQL CLR stored procedure on the calling
' session's context connection and inside one transaction. Control runs down a single nested chain
' of checks: session identity, LX001, Configurazione, organisation and home server, the
' solution-type hierarchy, the ticket row, then status, dependency and authorisation. Each refusal
' rolls back with its own negative Ritorno. Only when every check passes does it end any open work
' period, update the ticket, write change-log rows if enabled, prepare mails and commit.
' StatoErrore names the current step, SwErroreSuComando latches the first command failure, and
' anything uncaught ends in the outer handler with -1.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

''' <summary>
''' Rejects a ticket that is awaiting approval and closes it, all inside one transaction on the
''' context connection. Ritorno is set on every path. 23 means only the execution-rights test was
''' asked for. 2 means the ticket was closed and the mail call succeeded. 20 means it was closed but
''' the mail call returned False. -1 means a command failed or an unexpected exception occurred. The
''' other negative codes each mark one refused check: -3 LX001 check, -4 system being updated, -5
''' organisation missing, -6 wrong home server, -248/-249/-250 solution type 1/2/3 not valid, -86
''' ticket missing, -127 ticket modified too recently, -363 not awaiting approval, -120
''' FNIsTicketActivelyDepending true, -88 assigned-operator check, -383 caller in no authorised
''' support group, -390 solution types not authorised for disapproval, -302 open work period on the
''' wrong server, -94 change log on the wrong server. StringaErrore carries the text of the failing
''' command, if any.
''' </summary>
<SqlProcedure()> _
Public Shared Sub SPChiamataMiaDisapprovaEChiudi(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, _
                                                 ByVal SwTestaDirittiEsecuzione As SqlBoolean, ByVal SIDOrganizzazione As SqlGuid, _
                                                 ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, _
                                                 ByVal NumeroChiamata As SqlInt32, _
                                                 ByVal SIDTipoSoluzione1 As SqlGuid, ByVal SIDTipoSoluzione2 As SqlGuid, ByVal SIDTipoSoluzione3 As SqlGuid, _
                                                 <SqlFacet(MaxSize:=-1)> ByVal NoteSoluzione As SqlString)
    ' TipoProc names the procedure in every error message and is sent to LX001 as @I_P03.
    Dim TipoProc As TipoProcedura = TipoProcedura.SPChiamataMiaDisapprovaEChiudi

    ' Cn stays Nothing until the context connection is built, so the Finally block can tell
    ' whether there is anything to dispose. On the early return for the rights test it is still
    ' Nothing, and nothing is disposed.
    Dim Cn As SqlConnection = Nothing

    ' Sql is rebuilt from scratch for every step by concatenation. Guids go in as quoted text,
    ' years and ticket numbers as bare numbers, and dates and SIDs through the
    ' Funzioni_di_conversione helpers, so the exact text of each command depends on the formats
    ' those helpers produce.
    Dim Sql As String = ""
    ' A new SqlCommand is created for each step and given Tran before it runs. ADO.NET refuses to
    ' execute a command on a connection with a pending local transaction unless the command is
    ' enlisted in it, so dropping any Cmd.Transaction assignment makes that step fail into its own
    ' catch.
    Dim Cmd As SqlCommand = Nothing

    ' Errors are sent to the calling session through the pipe as well as returned in
    ' StringaErrore.
    Dim Pipe As SqlPipe = SqlContext.Pipe

    ' Once any step's catch sets this True it is never reset, so every later If Not
    ' SwErroreSuComando skips the remaining work and the matching Else rolls back. From the status
    ' log insert onward, each catch also sets Ritorno itself, because the final rollback branch
    ' after logging does not assign it.
    Dim SwErroreSuComando As Boolean = False
    ' StatoErrore is set before each command, so the four-digit code in an error message
    ' identifies the step that failed.
    Dim StatoErrore As Int16 = 0
    ' Starts True so that the system counts as being updated unless Configurazione explicitly says
    ' otherwise.
    Dim SwSistemaInAggiornamento As Boolean = True
    ' This flag is read only in the assigned-operator test before the group authorisation query.
    ' When it is True, the caller's SID and the ticket's assigned operator are compared as the
    ' strings produced by BinaryToString, and a mismatch gives -88.
    Dim SwRiconsegnaStessoOperatore As Boolean = False
    ' Opened right after the connection and shared by every command. Each refusal or failure
    ' branch below ends with its own Rollback, and the success path commits. No branch does both.
    Dim Tran As SqlTransaction = Nothing
    ' One reader variable is reused for every select. Each reader is closed before the next
    ' command runs, because the connection holds a single open reader at a time. The outer handler
    ' closes it if an exception left it open.
    Dim DatiLetti As SqlDataReader = Nothing
    ' NomeParametro holds each LX001 parameter name just before that parameter is added. It plays
    ' no part after the four parameters are built.
    Dim NomeParametro As String = ""
    ' CampoNumeroCorrente steps through column ordinals. The reads must stay in exactly the order
    ' of the columns in each select list, or values land in the wrong variables or a typed getter
    ' throws.
    Dim CampoNumeroCorrente As Integer

    ' NomeServer is filled only from the identity query. The organisation's server names are
    ' normalised the same way, so HomeServer, TicketServerLavorazione and TicketServerModifica are
    ' each compared with this value as plain strings.
    Dim NomeServer As String = ""
    Dim LoginName As String
    ' New Byte(85) allocates 86 elements, because Visual Basic gives the upper bound, not the
    ' length. The array is replaced by the value from suser_sid, or by the fixed fallback,
    ' whenever the identity row is read.
    Dim SidLogin() As Byte = New Byte(85) {}

    Dim DataAttuale As DateTime
    Dim AnnoAttualeModificato As Integer
    Dim MeseAttualeModificato As Integer

    ' The three server names set different rules. HomeServer decides whether the procedure may run
    ' at all (-6). TicketServerLavorazione decides whether an open work period may be ended
    ' (-302). TicketServerModifica decides whether change-log rows may be written (-94). Only
    ' HomeServer treats a blank value as matching any server.
    Dim Org_All_HomeServer As String = ""
    Dim Org_All_TicketServerModifica As String = ""
    Dim Org_All_TicketServerLavorazione As String = ""
    ' This switch controls two things: whether UltimoProgressivoModificaInDatabase is raised
    ' before the closing update, and whether any log rows are written after it.
    Dim Org_All_AttivaLogChiamate As Boolean
    ' Although named for the organisation, this variable receives the SIDOrganizzazione column of
    ' five lookups in turn: the organisation, the three solution-type tables and the ticket. At
    ' any point its value tells whether the most recent of those lookups found a row.
    Dim Org_All_SIDOrganizzazione As Guid
    ' DataModificaChiamata is compared strictly with DataAttuale. A ticket last modified at
    ' 10:00:00 passes when the procedure runs at 10:00:05. A DataModifica equal to or later than
    ' the current server time gives -127. A NULL DataModifica makes GetDateTime throw, ending with
    ' -1 and LP: 0009.
    Dim DataModificaChiamata As DateTime
    ' These are the ticket's three problem types. They are passed as quoted literals to both
    ' authorisation functions and are read with no NULL fallback.
    Dim SidProblema1 As Guid = GUID_NULLO
    Dim SidProblema2 As Guid = GUID_NULLO
    Dim SidProblema3 As Guid = GUID_NULLO
    ' These support group values are copied from the ticket only to fill the status log row. The
    ' authorisation query uses the group columns of GruppiSupportoOperatori instead.
    Dim SidGruppoTipoSupporto1 As Guid = GUID_NULLO
    Dim SidGruppoTipoSupporto2 As Guid = GUID_NULLO
    Dim SidGruppoSupporto As Guid = GUID_NULLO
    ' This also starts as an 86-element buffer. The ticket read replaces it with the stored SID,
    ' or with Nothing when the column is NULL. It is compared with SidLogin only in the
    ' assigned-operator test, and it is written into the status log row.
    Dim SidOperatoreAssegnato As Byte() = New Byte(85) {}
    ' This date is tested against DATA_DUMMY twice. Before the closing update, the test decides
    ' whether the open work period must be ended. In the log section, it decides whether the work
    ' date change gets its own row. Both tests use the value read before the update.
    Dim DataLavorazioneCorrente As DateTime
    ' These hold the last numbers stored on the ticket. New log rows take the next number.
    Dim UltimoProgressivoLavorazioneInDatabase As Integer = 0
    Dim UltimoProgressivoModificaInDatabase As Integer = 0
    ' This counter is never incremented in place. The counter update and the log insert each write
    ' this value plus one, so the two statements must keep using the same expression or the row
    ' number and the stored counter drift apart.
    Dim UltimoProgressivoLogStatoEAssegnazioniInDatabase As Integer = 0

    ' StatusChiamataCorrente holds the status read before any change. It gates the three
    ' awaiting-approval states, is compared with the status read after the update to decide on
    ' status logging, and is the status handed to the mail call.
    Dim StatusChiamataCorrente As StatusChiamata = StatusChiamata.INDEFINITO
    ' This holds the ticket's stored NoteSoluzione column, trimmed. Its only role is to decide
    ' whether a notes change row is written.
    Dim NoteVecchieTicket As String = ""
    Dim SwUrgenteChiamata As Boolean = False
    ' Stays False unless the authorisation function returns a row with True.
    Dim SwUOkTipoSoluzioneAutorizzatoDisapprovazione As Boolean = False
    ' Despite its name, CorrContatoreLog carries the result of the group authorisation sum. Only a
    ' value above zero lets the close go on.
    Dim CorrContatoreLog As Integer = 0
    ' StatoChiamataLetto is set only on the logging path, from Tran_LeggiStatoChiamata after the
    ' closing update. It is compared with StatusChiamataCorrente in two places: once for the
    ' status log row and once for the status detail row.
    Dim StatoChiamataLetto As StatusChiamata
    ' Par to Par4 are the four LX001 parameters: three inputs, and the output that is read into
    ' ControlloTazz.
    Dim Par As SqlParameter
    Dim Par2 As SqlParameter
    Dim Par3 As SqlParameter
    Dim Par4 As SqlParameter
    ' ControlloTazz holds @O_P04 after LX001 runs. It is compared once, with the year-based value,
    ' and then not used again.
    Dim ControlloTazz As Integer

    ' SwStopEsecuzione lets the work-period block refuse or abort without adding another nesting
    ' level. It is set only inside that block, and the If Not SwStopEsecuzione that follows
    ' decides whether the ticket update runs.
    Dim SwStopEsecuzione As Boolean = False

    ' Each command execution has its own small Try, which records the step and latches
    ' SwErroreSuComando. Typed getters, casts and helper calls outside those blocks are not
    ' covered by them, so their exceptions fall through to the outer handler at the end.
    Try

        ' With SwTestaDirittiEsecuzione true, the procedure returns 23 at once with an empty
        ' StringaErrore. No connection or transaction is opened and nothing is read or changed.
        If SwTestaDirittiEsecuzione.IsTrue Then
            StringaErrore = ""
            Ritorno = 23
            ' Exit Sub inside the Try still runs the Finally block. That block finds Cn still
            ' Nothing, so it disposes nothing.
            Exit Sub
        End If
        ' One timestamp from the server clock is used for the staleness test, the approval and
        ' closure dates, the end of the work period and every log row, so all of them carry
        ' exactly the same value.
        DataAttuale = DateTime.Now
        ' Turning a NULL into an empty string lets the update write empty notes and lets the notes
        ' comparison treat them as empty. For example, with NULL notes passed and NULL or blank
        ' notes stored on the ticket, both trimmed values are empty and no notes row is logged.
        If NoteSoluzione.IsNull Then NoteSoluzione = ""
        ' Despite the variable name, this value is built from the day of the month. On the 15th it
        ' is (15 * MOLTIPLICATORE) Mod DIVISORE1. It is sent to LX001 as @I_P01.
        AnnoAttualeModificato = (DatePart(DateInterval.Day, DataAttuale) * MOLTIPLICATORE) Mod DIVISORE1
        ' Built from the month number. In March it is (3 * MOLTIPLICATORE) Mod DIVISORE2. It is
        ' sent to LX001 as @I_P02.
        MeseAttualeModificato = (DatePart(DateInterval.Month, DataAttuale) * MOLTIPLICATORE) Mod DIVISORE2

        ' The context connection runs in the caller's session, so @@servername and
        ' original_login() describe that session.
        Cn = New SqlConnection("context connection=true")

        ' Open and BeginTransaction sit outside any step Try. A failure here therefore reaches the
        ' outer handler with StatoErrore still 0, and the message reads LP: 0000.
        Cn.Open()

        ' Every later command is enlisted in this transaction.
        Tran = Cn.BeginTransaction()

        ' original_login() returns the login that opened the session, even under impersonation.
        ' Its SID is used to check authorisation and is recorded as approving operator, closing
        ' operator and modifying operator.
        Sql = "select @@servername, suser_sid(original_login()), original_login()"
        ' The three columns are read by ordinal: 0 is the server name, 1 is the SID and 2 is the
        ' login name. Changing the select order means changing those ordinals too.
        Cmd = New SqlCommand(Sql, Cn)
        Cmd.Transaction = Tran

        StatoErrore = 1
        Try
            ' This is the only query before LX001. A failure here returns -1 before any
            ' application table is touched.
            DatiLetti = Cmd.ExecuteReader
        Catch ex As Exception
            ' Latching the flag sends control to the last Else of the procedure, which rolls back
            ' and returns -1.
            SwErroreSuComando = True
            ' Message format: Right("0000" & "1", 4) gives "0001", so the text starts
            ' "[SPChiamataMiaDisapprovaEChiudi - 0001] - ". Step 13 gives "0013". The same format
            ' is used at every step.
            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
            ' Pipe.Send with a string delivers the text to the client as an informational message.
            ' The caller therefore sees it alongside the -1 returned in Ritorno, because the
            ' procedure itself ends normally.
            Pipe.Send(StringaErrore.ToString)
        End Try
        If Not SwErroreSuComando Then
            With DatiLetti
                ' If no row comes back, NomeServer stays empty, and the server-name comparisons
                ' below can then match only blank configured names.
                If .HasRows Then
                    .Read()
                    ' Trimmed and upper-cased, like the server names read from Organizzazioni, so
                    ' every server comparison ignores case and padding.
                    NomeServer = .GetString(0).Trim.ToUpper
                    Try
                        ' suser_sid returns varbinary, which is read as a byte array. If it is
                        ' NULL the cast throws, and the fixed SID below is used in its place.
                        SidLogin = CType(.GetValue(1), Byte())
                    Catch ex As Exception
                        ' The fallback SID is converted from its hex text by StringToBinary. From
                        ' then on it stands in for the caller wherever SidLogin is used: the group
                        ' lookup, the approving and closing operator, and the modifying operator
                        ' of every log row.
                        SidLogin = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                    End Try
                    Try
                        ' A NULL login name makes GetString throw. The placeholder keeps LoginName
                        ' assigned.
                        LoginName = (.GetString(2)).Trim()
                    Catch ex As Exception
                        LoginName = "---\---"
                    End Try
                End If
                ' The reader must be closed here, before LX001 is executed. Otherwise the next
                ' execution on this connection fails, because a reader is still open.
                .Close()
            End With

            ' Step 2 covers only building the LX001 command object. A message ending 0002 means
            ' the command itself could not be created, not that LX001 ran.
            StatoErrore = 2
            Try
                ' LX001 receives the day-based value, the month-based value and the procedure id.
                ' Its output is checked before anything is read or changed.
                Cmd = New SqlCommand("LX001", Cn)
                Cmd.CommandType = CommandType.StoredProcedure
                Cmd.Transaction = Tran
            Catch ex As Exception
                SwErroreSuComando = True
                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                Pipe.Send(StringaErrore.ToString)
            End Try
            If Not SwErroreSuComando Then
                NomeParametro = "@I_P01"
                ' Parameters.Add with a name and an SqlDbType returns the new parameter, which is
                ' then given its value and direction. For a stored-procedure call SqlClient sends
                ' the parameters by name, so the order in which they are added does not matter.
                Par = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                Par.Value = AnnoAttualeModificato
                Par.Direction = ParameterDirection.Input

                NomeParametro = "@I_P02"
                Par2 = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                Par2.Value = MeseAttualeModificato
                Par2.Direction = ParameterDirection.Input

                NomeParametro = "@I_P03"
                Par3 = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                ' TipoProc is the same enum value used in every error message, passed here as an
                ' Int parameter.
                Par3.Value = TipoProc
                Par3.Direction = ParameterDirection.Input

                NomeParametro = "@O_P04"
                Par4 = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                ' @O_P04 is filled by LX001.
                Par4.Direction = ParameterDirection.Output

                ' Step 3 runs LX001 itself. A message ending 0003 means the call failed. A wrong
                ' returned value gives -3 with no message at all.
                StatoErrore = 3
                Try
                    ' An output parameter is filled only after the call completes, so Par4.Value
                    ' is read after ExecuteNonQuery.
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    SwErroreSuComando = True
                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                    Pipe.Send(StringaErrore.ToString)
                End Try
                If Not SwErroreSuComando Then
                    ' If LX001 leaves @O_P04 NULL, CInt throws and the outer handler returns -1
                    ' instead of -3.
                    ControlloTazz = CInt(Par4.Value)
                    ' The check passes only when the value returned by LX001 equals (year *
                    ' MOLTIPLICATORE) Mod DIVISORECORRETTO for the current year. Otherwise the
                    ' transaction is rolled back with -3 before any data is read. The week
                    ' arguments have no effect on the Year part.
                    If ControlloTazz = (CInt(DatePart(DateInterval.Year, DataAttuale, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                        ' This query has no where clause and only the first returned row is read.
                        ' With several Configurazione rows, the flag comes from whichever row the
                        ' server returns first.
                        Sql = "select InAggiornamento from Configurazione"
                        Cmd = New SqlCommand(Sql, Cn)
                        Cmd.Transaction = Tran
                        StatoErrore = 4
                        Try
                            DatiLetti = Cmd.ExecuteReader
                        Catch ex As Exception
                            SwErroreSuComando = True
                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                            Pipe.Send(StringaErrore.ToString)
                        End Try
                        If Not SwErroreSuComando Then
                            With DatiLetti
                                ' A missing Configurazione row is treated the same as a system
                                ' being updated, giving -4.
                                If .HasRows Then
                                    .Read()
                                    ' GetBoolean needs a bit column. A NULL InAggiornamento throws
                                    ' and ends in the outer handler with LP: 0004.
                                    SwSistemaInAggiornamento = .GetBoolean(0)
                                Else
                                    SwSistemaInAggiornamento = True
                                End If
                                .Close()
                            End With
                            ' InAggiornamento true gives -4.
                            If Not SwSistemaInAggiornamento Then
                                ' The variable is reset before each lookup. If the select finds no
                                ' row it keeps the reset value, so the equality test that follows
                                ' works as a "row exists and belongs to this organisation" test.
                                ' The same pattern is repeated before every read below.
                                Org_All_SIDOrganizzazione = GUID_NULLO
                                ' The organisation key is selected together with the server names
                                ' and the logging switch. That key is the value later compared
                                ' with the SIDOrganizzazione argument to prove the row was found.
                                Sql = "select SIDOrganizzazione, HomeServer, TicketServerModifica, TicketServerLavorazione, AttivaLogChiamate"
                                Sql = Sql & " from Organizzazioni"
                                Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                Cmd = New SqlCommand(Sql, Cn)
                                Cmd.Transaction = Tran
                                StatoErrore = 5
                                Try
                                    DatiLetti = Cmd.ExecuteReader
                                Catch ex As Exception
                                    SwErroreSuComando = True
                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                    Pipe.Send(StringaErrore.ToString)
                                End Try
                                If Not SwErroreSuComando Then
                                    With DatiLetti
                                        If .HasRows Then
                                            .Read()
                                            CampoNumeroCorrente = 0
                                            Org_All_SIDOrganizzazione = .GetGuid(CampoNumeroCorrente)
                                            CampoNumeroCorrente += 1
                                            ' A NULL in HomeServer, TicketServerModifica or
                                            ' TicketServerLavorazione makes GetString throw,
                                            ' ending in the outer handler with LP: 0005. No blank
                                            ' fallback is given for these columns.
                                            Org_All_HomeServer = .GetString(CampoNumeroCorrente).Trim().ToUpper()
                                            CampoNumeroCorrente += 1
                                            Org_All_TicketServerModifica = .GetString(CampoNumeroCorrente).Trim().ToUpper()
                                            CampoNumeroCorrente += 1
                                            Org_All_TicketServerLavorazione = .GetString(CampoNumeroCorrente).Trim().ToUpper()
                                            CampoNumeroCorrente += 1
                                            ' AttivaLogChiamate is read last, at ordinal 4,
                                            ' matching its place in the select list.
                                            Org_All_AttivaLogChiamate = .GetBoolean(CampoNumeroCorrente)
                                        End If
                                        .Close()
                                    End With
                                    ' A missing organisation row gives -5.
                                    If Org_All_SIDOrganizzazione = SIDOrganizzazione Then
                                        ' A blank HomeServer lets the ticket be closed from any
                                        ' server. Otherwise the current server must match it, or
                                        ' the call returns -6.
                                        If Org_All_HomeServer = NomeServer Or Org_All_HomeServer.Trim = "" Then
                                            ' The solution types are checked in hierarchy order, 1
                                            ' then 2 then 3, each against the organisation and
                                            ' every level above it. The first invalid level
                                            ' decides the code. For example, a valid type 1 with
                                            ' an invalid type 2 gives -249, whatever type 3 is.
                                            Org_All_SIDOrganizzazione = GUID_NULLO
                                            Sql = "select SIDOrganizzazione"
                                            ' Solution type 1 must exist for this organisation,
                                            ' otherwise -248.
                                            Sql = Sql & "  from TipiSoluzione1"
                                            Sql = Sql & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                            Sql = Sql & "    and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
                                            Cmd = New SqlCommand(Sql, Cn)
                                            Cmd.Transaction = Tran
                                            StatoErrore = 6
                                            Try
                                                DatiLetti = Cmd.ExecuteReader
                                            Catch ex As Exception
                                                SwErroreSuComando = True
                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                Pipe.Send(StringaErrore.ToString)
                                            End Try
                                            If Not SwErroreSuComando Then
                                                With DatiLetti
                                                    If .HasRows Then
                                                        .Read()
                                                        ' Only the organisation column is selected. Reading
                                                        ' it back is enough, because the where clause
                                                        ' already filters on that organisation, so any
                                                        ' returned row carries it.
                                                        Org_All_SIDOrganizzazione = .GetGuid(0)
                                                    End If
                                                    .Close()
                                                End With
                                                If Org_All_SIDOrganizzazione = SIDOrganizzazione Then
                                                    Org_All_SIDOrganizzazione = GUID_NULLO
                                                    Sql = "select SIDOrganizzazione"
                                                    ' Solution type 2 must exist under the same
                                                    ' organisation and type 1, otherwise -249.
                                                    Sql = Sql & "  from TipiSoluzione2"
                                                    ' Type 2 is looked up under both the organisation
                                                    ' and the type 1 value. A type 2 that exists only
                                                    ' under a different type 1 therefore still gives
                                                    ' -249.
                                                    Sql = Sql & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                    Sql = Sql & "    and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
                                                    Sql = Sql & "    and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"
                                                    Cmd = New SqlCommand(Sql, Cn)
                                                    Cmd.Transaction = Tran
                                                    StatoErrore = 7
                                                    Try
                                                        DatiLetti = Cmd.ExecuteReader
                                                    Catch ex As Exception
                                                        SwErroreSuComando = True
                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                        Pipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    If Not SwErroreSuComando Then
                                                        With DatiLetti
                                                            If .HasRows Then
                                                                .Read()
                                                                Org_All_SIDOrganizzazione = .GetGuid(0)
                                                            End If
                                                            .Close()
                                                        End With
                                                        If Org_All_SIDOrganizzazione = SIDOrganizzazione Then
                                                            Org_All_SIDOrganizzazione = GUID_NULLO
                                                            Sql = "select SIDOrganizzazione"
                                                            ' Solution type 3 must exist under the same
                                                            ' organisation, type 1 and type 2, otherwise -250.
                                                            Sql = Sql & "  from TipiSoluzione3"
                                                            ' Type 3 is keyed on all three levels plus the
                                                            ' organisation, so it must sit under exactly the
                                                            ' type 1 and type 2 passed in.
                                                            Sql = Sql & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                            Sql = Sql & "    and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
                                                            Sql = Sql & "    and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"
                                                            Sql = Sql & "    and SIDTipoSoluzione3 = '" & SIDTipoSoluzione3.ToString & "'"
                                                            Cmd = New SqlCommand(Sql, Cn)
                                                            Cmd.Transaction = Tran
                                                            StatoErrore = 8
                                                            Try
                                                                DatiLetti = Cmd.ExecuteReader
                                                            Catch ex As Exception
                                                                SwErroreSuComando = True
                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                Pipe.Send(StringaErrore.ToString)
                                                            End Try
                                                            If Not SwErroreSuComando Then
                                                                With DatiLetti
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        Org_All_SIDOrganizzazione = .GetGuid(0)
                                                                    End If
                                                                    .Close()
                                                                End With
                                                                If Org_All_SIDOrganizzazione = SIDOrganizzazione Then

                                                                    ' All three solution checks run before the ticket is
                                                                    ' read. An invalid solution type therefore returns
                                                                    ' -248, -249 or -250 even when the ticket does not
                                                                    ' exist.
                                                                    Org_All_SIDOrganizzazione = GUID_NULLO
                                                                    'Lettura del ticket da aggiornare.
                                                                    'Si comincia a leggere i dati correnti del ticket.
                                                                    Sql = "select SIDOrganizzazione, DataModifica, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                    Sql = Sql & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                    Sql = Sql & "   DataLavorazioneCorrente, UltimoProgressivoLavorazione, NoteSoluzione,"
                                                                    Sql = Sql & "   UltimoProgressivoModifica, UltimoProgressivoLogStatoEAssegnazioni,"
                                                                    ' FNTicketStatus is read with GetByte, which
                                                                    ' performs no conversion, so the function must
                                                                    ' return tinyint. Any other type throws and ends in
                                                                    ' the outer handler with -1.
                                                                    Sql = Sql & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
                                                                    ' The result of FNIsTicketActivelyDepending is read
                                                                    ' with GetBoolean, so it must be bit. It is stored
                                                                    ' in SwUrgenteChiamata and, when true, the ticket is
                                                                    ' refused with -120.
                                                                    Sql = Sql & "   dbo.FNIsTicketActivelyDepending(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                                    Sql = Sql & " from StoricoChiamate"
                                                                    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                    Sql = Sql & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'"
                                                                    ' AnnoRiferimento and NumeroChiamata are written as
                                                                    ' bare numbers, so the match on them is numeric.
                                                                    Sql = Sql & "   and AnnoRiferimento = " & AnnoRiferimento.ToString()
                                                                    Sql = Sql & "   and NumeroChiamata = " & NumeroChiamata.ToString()
                                                                    Cmd = New SqlCommand(Sql, Cn)
                                                                    Cmd.Transaction = Tran
                                                                    ' StatoErrore is not changed again until the group
                                                                    ' query. Any typed read below that throws is
                                                                    ' therefore reported by the outer handler as LP:
                                                                    ' 0009.
                                                                    StatoErrore = 9
                                                                    Try
                                                                        DatiLetti = Cmd.ExecuteReader
                                                                    Catch ex As Exception
                                                                        SwErroreSuComando = True
                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                        Pipe.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If Not SwErroreSuComando Then
                                                                        With DatiLetti
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                ' From here on, each read must match the select list
                                                                                ' above, column by column.
                                                                                CampoNumeroCorrente = 0
                                                                                Org_All_SIDOrganizzazione = .GetGuid(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                ' DataModifica has no fallback. A NULL here throws
                                                                                ' and ends with -1.
                                                                                DataModificaChiamata = .GetDateTime(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                ' The problem and group guids are read with GetGuid
                                                                                ' and no fallback. A NULL in any of them throws and
                                                                                ' ends in the outer handler before any check on the
                                                                                ' ticket runs.
                                                                                SidProblema1 = .GetGuid(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                SidProblema2 = .GetGuid(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                SidProblema3 = .GetGuid(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                SidGruppoTipoSupporto1 = .GetGuid(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                SidGruppoTipoSupporto2 = .GetGuid(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                SidGruppoSupporto = .GetGuid(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                Try
                                                                                    ' A NULL assigned operator becomes Nothing. It is
                                                                                    ' later written into the status log row in that
                                                                                    ' form.
                                                                                    SidOperatoreAssegnato = DirectCast(.GetValue(CampoNumeroCorrente), Byte())
                                                                                Catch ex As Exception
                                                                                    SidOperatoreAssegnato = Nothing
                                                                                End Try
                                                                                CampoNumeroCorrente += 1
                                                                                Try
                                                                                    ' A NULL DataLavorazioneCorrente means no work
                                                                                    ' period is open. It is mapped to DATA_DUMMY, the
                                                                                    ' value the rest of the procedure tests for. The
                                                                                    ' closing update sets the column back to NULL, so
                                                                                    ' the next read maps it to DATA_DUMMY again.
                                                                                    DataLavorazioneCorrente = .GetDateTime(CampoNumeroCorrente)
                                                                                Catch ex As Exception
                                                                                    DataLavorazioneCorrente = DATA_DUMMY
                                                                                End Try
                                                                                CampoNumeroCorrente += 1
                                                                                ' These counters are read with GetInt32 without a
                                                                                ' fallback, so a NULL in any of them throws and ends
                                                                                ' in the outer handler with -1.
                                                                                UltimoProgressivoLavorazioneInDatabase = .GetInt32(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                Try
                                                                                    ' NULL notes are read as an empty string, so the
                                                                                    ' trimmed comparison with the new notes below always
                                                                                    ' has a value to compare.
                                                                                    NoteVecchieTicket = (.GetString(CampoNumeroCorrente)).Trim
                                                                                Catch ex As Exception
                                                                                    NoteVecchieTicket = ""
                                                                                End Try
                                                                                CampoNumeroCorrente += 1
                                                                                UltimoProgressivoModificaInDatabase = .GetInt32(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                UltimoProgressivoLogStatoEAssegnazioniInDatabase = .GetInt32(CampoNumeroCorrente)
                                                                                CampoNumeroCorrente += 1
                                                                                ' GetByte returns the tinyint, which is cast
                                                                                ' straight to StatusChiamata. A number with no
                                                                                ' matching member keeps its value, matches none of
                                                                                ' the three awaiting-approval states, and gives
                                                                                ' -363.
                                                                                StatusChiamataCorrente = CType(.GetByte(CampoNumeroCorrente), StatusChiamata)
                                                                                CampoNumeroCorrente += 1
                                                                                SwUrgenteChiamata = .GetBoolean(CampoNumeroCorrente)
                                                                            End If
                                                                            ' Closing the reader here matters, because the next
                                                                            ' query, the group authorisation sum, runs on the
                                                                            ' same connection.
                                                                            .Close()
                                                                        End With
                                                                        ' A missing ticket leaves the reset value in place
                                                                        ' and gives -86.
                                                                        If Org_All_SIDOrganizzazione = SIDOrganizzazione Then
                                                                            'Il ticket e' stato aggiornato?
                                                                            If (DataModificaChiamata < DataAttuale) Then
                                                                                ' Only the three awaiting-approval states can be
                                                                                ' rejected. Any other status gives -363.
                                                                                If StatusChiamataCorrente = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Or _
                                                                                   StatusChiamataCorrente = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or _
                                                                                   StatusChiamataCorrente = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Then
                                                                                    ' The dependency test comes after the status test. A
                                                                                    ' dependent ticket that is not awaiting approval
                                                                                    ' therefore returns -363 rather than -120.
                                                                                    If Not SwUrgenteChiamata Then

                                                                                        If Not SwRiconsegnaStessoOperatore Or _
                                                                                           (SwRiconsegnaStessoOperatore And (Funzioni_di_conversione.BinaryToString(SidOperatoreAssegnato) = Funzioni_di_conversione.BinaryToString(SidLogin))) Then

                                                                                            ' The counter is incremented only when change
                                                                                            ' logging is on, but the closing update writes it
                                                                                            ' back in every case. With logging off the column is
                                                                                            ' rewritten unchanged. With logging on and a stored
                                                                                            ' value of 7, the column becomes 8 and the header
                                                                                            ' and detail log rows below all use 8.
                                                                                            If Org_All_AttivaLogChiamate Then
                                                                                                UltimoProgressivoModificaInDatabase += 1
                                                                                            End If

                                                                                            ' CorrContatoreLog is cleared before the query, so a
                                                                                            ' missing or NULL sum leaves 0 and the caller is
                                                                                            ' refused.
                                                                                            CorrContatoreLog = 0
                                                                                            ' Sums the authorisation function, cast to int, over
                                                                                            ' every support-group row of the caller in this
                                                                                            ' organisation. A single authorised group is enough
                                                                                            ' to make the sum positive.
                                                                                            Sql = "select sum(cast(dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                                                                                            Sql = Sql & "'" & SidProblema1.ToString() & "',"
                                                                                            Sql = Sql & "'" & SidProblema2.ToString() & "',"
                                                                                            Sql = Sql & "'" & SidProblema3.ToString() & "',"
                                                                                            Sql = Sql & " SIDTipoGruppoSupporto1,"
                                                                                            Sql = Sql & " SIDTipoGruppoSupporto2,"
                                                                                            Sql = Sql & " SIDGruppoSupporto) as int))"
                                                                                            Sql = Sql & " from GruppiSupportoOperatori"
                                                                                            Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                                            ' SidOperatoreNT is matched against the caller's
                                                                                            ' SID, written as a binary literal.
                                                                                            Sql = Sql & "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SidLogin)
                                                                                            Cmd = New SqlCommand(Sql, Cn)
                                                                                            Cmd.Transaction = Tran
                                                                                            StatoErrore = 10
                                                                                            Try
                                                                                                DatiLetti = Cmd.ExecuteReader
                                                                                            Catch ex As Exception
                                                                                                SwErroreSuComando = True
                                                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                Pipe.Send(StringaErrore.ToString)
                                                                                            End Try
                                                                                            If Not SwErroreSuComando Then
                                                                                                With DatiLetti
                                                                                                    ' SUM with no GROUP BY always returns one row. When
                                                                                                    ' the caller belongs to no group here, that row
                                                                                                    ' holds NULL, GetInt32 throws, and the count stays
                                                                                                    ' 0, which leads to -383.
                                                                                                    If .HasRows Then
                                                                                                        .Read()
                                                                                                        Try
                                                                                                            ' A sum of int values is itself an int, so GetInt32
                                                                                                            ' reads it directly when it is not NULL.
                                                                                                            CorrContatoreLog = .GetInt32(0)
                                                                                                        Catch ex As Exception
                                                                                                            CorrContatoreLog = 0
                                                                                                        End Try
                                                                                                    End If
                                                                                                    .Close()
                                                                                                End With
                                                                                                If CorrContatoreLog > 0 Then
                                                                                                    ' Checks the three chosen solution types against the
                                                                                                    ' ticket's three problem types. If no row is
                                                                                                    ' returned the flag stays False, and a False result
                                                                                                    ' also gives -390.
                                                                                                    Sql = "select dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione('" & SIDOrganizzazione.ToString() & "',"
                                                                                                    Sql = Sql & "'" & SidProblema1.ToString() & "',"
                                                                                                    Sql = Sql & "'" & SidProblema2.ToString() & "',"
                                                                                                    Sql = Sql & "'" & SidProblema3.ToString() & "',"
                                                                                                    Sql = Sql & "'" & SIDTipoSoluzione1.ToString() & "',"
                                                                                                    Sql = Sql & "'" & SIDTipoSoluzione2.ToString() & "',"
                                                                                                    Sql = Sql & "'" & SIDTipoSoluzione3.ToString() & "')"
                                                                                                    Cmd = New SqlCommand(Sql, Cn)
                                                                                                    Cmd.Transaction = Tran
                                                                                                    StatoErrore = 11
                                                                                                    Try
                                                                                                        DatiLetti = Cmd.ExecuteReader
                                                                                                    Catch ex As Exception
                                                                                                        SwErroreSuComando = True
                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                    If Not SwErroreSuComando Then
                                                                                                        With DatiLetti
                                                                                                            If .HasRows Then
                                                                                                                .Read()
                                                                                                                SwUOkTipoSoluzioneAutorizzatoDisapprovazione = .GetBoolean(0)
                                                                                                            End If
                                                                                                            .Close()
                                                                                                        End With
                                                                                                        If SwUOkTipoSoluzioneAutorizzatoDisapprovazione Then
                                                                                                            ' SwStopEsecuzione is reset just before the
                                                                                                            ' work-period block, so only that block decides
                                                                                                            ' whether the ticket update is skipped.
                                                                                                            SwStopEsecuzione = False
                                                                                                            ' Only a ticket with an open work period needs that
                                                                                                            ' period closed. Without one, the procedure goes
                                                                                                            ' straight to the ticket update.
                                                                                                            If DataLavorazioneCorrente <> DATA_DUMMY Then
                                                                                                                'C'è una lavorazione aperta per il ticket. Il suo numero di progressivo è UltimoProgressivoLavorazioneInDatabase
                                                                                                                'Di seguito va chiusa la lavorazione (va messa solo la Datafine).
                                                                                                                If Org_All_TicketServerLavorazione.Trim.ToUpper = NomeServer.Trim.ToUpper Then

                                                                                                                    ' Only DataFineLavorazione is set on the period row.
                                                                                                                    ' Every other column of that row is left as it was.
                                                                                                                    Sql = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                    ' DataAttuale is the same instant written as
                                                                                                                    ' DataChiusura below, so the work period ends
                                                                                                                    ' exactly when the ticket is closed.
                                                                                                                    Sql = Sql & " set DataFineLavorazione = " & Funzioni_di_conversione.TimeToSQLString(DataAttuale)
                                                                                                                    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                    Sql = Sql & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'"
                                                                                                                    Sql = Sql & "   and AnnoRiferimento = " & AnnoRiferimento.ToString()
                                                                                                                    Sql = Sql & "   and NumeroChiamata = " & NumeroChiamata.ToString()
                                                                                                                    ' Only the period numbered
                                                                                                                    ' UltimoProgressivoLavorazione receives its end
                                                                                                                    ' date. Earlier periods are left as they are.
                                                                                                                    Sql = Sql & "   and ProgressivoLavorazione = " & UltimoProgressivoLavorazioneInDatabase
                                                                                                                    Cmd = New SqlCommand(Sql, Cn)
                                                                                                                    Cmd.Transaction = Tran
                                                                                                                    StatoErrore = 12
                                                                                                                    Try
                                                                                                                        ' The number of rows affected is not checked. If no
                                                                                                                        ' period with that number exists, nothing changes
                                                                                                                        ' and the close goes on as if the period had been
                                                                                                                        ' ended.
                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        SwErroreSuComando = True
                                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                    ' A failed end-date update stops the procedure with
                                                                                                                    ' -1, and the transaction is rolled back further
                                                                                                                    ' down.
                                                                                                                    If SwErroreSuComando Then
                                                                                                                        SwStopEsecuzione = True
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' Unlike HomeServer, a blank TicketServerLavorazione
                                                                                                                    ' is not treated as any server: it matches only a
                                                                                                                    ' blank NomeServer. So with a period open and the
                                                                                                                    ' names differing, for example A against B, nothing
                                                                                                                    ' is written and the call returns -302.
                                                                                                                    SwStopEsecuzione = True
                                                                                                                    Ritorno = -302
                                                                                                                End If
                                                                                                            End If

                                                                                                            ' Reached either with no period open, or after the
                                                                                                            ' period's end date was written on the
                                                                                                            ' TicketServerLavorazione server.
                                                                                                            If Not SwStopEsecuzione Then

                                                                                                                'Operatore abilitato a chiudere e vede il ticket. Allora il ticket viene chiuso.
                                                                                                                Sql = "update StoricoChiamate"
                                                                                                                ' A rejection records an approval date and approving
                                                                                                                ' operator together with SwChiamataApprovata = 0.
                                                                                                                ' The same timestamp and operator are also recorded
                                                                                                                ' as the closure.
                                                                                                                Sql = Sql & " set DataApprovazione = " & Funzioni_di_conversione.TimeToSQLString(DataAttuale) & ","
                                                                                                                Sql = Sql & "   SIDOperatoreApprovazione = " & Funzioni_di_conversione.BinaryToSQLString(SidLogin) & ","
                                                                                                                Sql = Sql & "   SwChiamataApprovata = 0,"
                                                                                                                Sql = Sql & "   DataModifica = " & Funzioni_di_conversione.TimeToSQLString(DataAttuale) & ","
                                                                                                                Sql = Sql & "   DataChiusura = " & Funzioni_di_conversione.TimeToSQLString(DataAttuale) & ","
                                                                                                                Sql = Sql & "   SIDOperatoreChiusura = " & Funzioni_di_conversione.BinaryToSQLString(SidLogin) & ","
                                                                                                                Sql = Sql & "   SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString() & "',"
                                                                                                                Sql = Sql & "   SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString() & "',"
                                                                                                                Sql = Sql & "   SIDTipoSoluzione3 = '" & SIDTipoSoluzione3.ToString() & "',"
                                                                                                                ' The notes are stored untrimmed, after
                                                                                                                ' FormattaStringaPerQuerySQL prepares them for the
                                                                                                                ' literal. The log comparison and the logged value
                                                                                                                ' use the trimmed text, so leading or trailing
                                                                                                                ' spaces reach the column but not the log.
                                                                                                                Sql = Sql & "   NoteSoluzione = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NoteSoluzione.ToString()) & "',"
                                                                                                                ' Clearing the column marks that no work period is
                                                                                                                ' open any more.
                                                                                                                Sql = Sql & "   DataLavorazioneCorrente = null,"
                                                                                                                ' This is the same number the header and detail log
                                                                                                                ' rows below will use.
                                                                                                                Sql = Sql & "   UltimoProgressivoModifica = " & UltimoProgressivoModificaInDatabase
                                                                                                                ' The same four key columns select the ticket here
                                                                                                                ' as in the read at step 9. The number of rows
                                                                                                                ' affected is not checked here either.
                                                                                                                Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                                                                Sql = Sql & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'"
                                                                                                                Sql = Sql & "   and AnnoRiferimento = " & AnnoRiferimento.ToString()
                                                                                                                Sql = Sql & "   and NumeroChiamata = " & NumeroChiamata.ToString()
                                                                                                                Cmd = New SqlCommand(Sql, Cn)
                                                                                                                Cmd.Transaction = Tran
                                                                                                                StatoErrore = 13
                                                                                                                Try
                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                Catch ex As Exception
                                                                                                                    SwErroreSuComando = True
                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                End Try
                                                                                                                ' A failure of the closing update skips all logging
                                                                                                                ' and mails. Control goes to the Else further down,
                                                                                                                ' which rolls back and sets -1.
                                                                                                                If Not SwErroreSuComando Then

                                                                                                                    ' Log rows are written only when AttivaLogChiamate
                                                                                                                    ' is on for the organisation.
                                                                                                                    If Org_All_AttivaLogChiamate Then
                                                                                                                        ' When change logging is on, every log row must be
                                                                                                                        ' written on the server named in
                                                                                                                        ' TicketServerModifica. On any other server the
                                                                                                                        ' whole close, including the update already made, is
                                                                                                                        ' rolled back with -94, so a logging organisation
                                                                                                                        ' cannot close the ticket from elsewhere.
                                                                                                                        If Org_All_TicketServerModifica.Trim.ToUpper = NomeServer.Trim.ToUpper Then
                                                                                                                            ' The status is read again after the closing update,
                                                                                                                            ' inside the same transaction, so it reflects the
                                                                                                                            ' new state. It is compared with the status read
                                                                                                                            ' before the change to decide whether a status log
                                                                                                                            ' row and a status detail row are needed.
                                                                                                                            StatoChiamataLetto = AAA_Funzioni_Visual_Basic_con_transazione.Tran_LeggiStatoChiamata(Cn, Tran, CType(SIDOrganizzazione, Guid), CType(SIDTipoChiamata, Guid), CShort(AnnoRiferimento), CInt(NumeroChiamata))

                                                                                                                            ' A status log row is written only when the status
                                                                                                                            ' actually changed.
                                                                                                                            If Not (StatusChiamataCorrente = StatoChiamataLetto) Then

                                                                                                                                ' Raising the status-log counter is a second update
                                                                                                                                ' of the same ticket row, separate from the closing
                                                                                                                                ' update. Both are inside the transaction, so any
                                                                                                                                ' later failure undoes both.
                                                                                                                                Sql = "update StoricoChiamate"
                                                                                                                                ' The counter is raised first, and the log row is
                                                                                                                                ' then inserted with the same number. With a stored
                                                                                                                                ' value of 4, the column becomes 5 and the new
                                                                                                                                ' StoricoChiamateLogStatoEAssegnazioni row gets
                                                                                                                                ' Progressivo 5.
                                                                                                                                Sql = Sql & " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioniInDatabase + 1).ToString
                                                                                                                                Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                Sql = Sql & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'"
                                                                                                                                Sql = Sql & "   and AnnoRiferimento = " & AnnoRiferimento.ToString()
                                                                                                                                Sql = Sql & "   and NumeroChiamata = " & NumeroChiamata.ToString()
                                                                                                                                Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                Cmd.Transaction = Tran
                                                                                                                                StatoErrore = 14
                                                                                                                                Try
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwErroreSuComando = True
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                                If Not SwErroreSuComando Then
                                                                                                                                    ' The status log row stores the support groups and
                                                                                                                                    ' assigned operator read before the close, with the
                                                                                                                                    ' caller as modifier and DataAttuale as the
                                                                                                                                    ' modification date.
                                                                                                                                    Sql = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                    Sql = Sql & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                    Sql = Sql & "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                                                    Sql = Sql & "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                    Sql = Sql & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                    Sql = Sql & " values('" & SIDOrganizzazione.ToString() & "',"
                                                                                                                                    Sql = Sql & "'" & SIDTipoChiamata.ToString() & "',"
                                                                                                                                    Sql = Sql & AnnoRiferimento.ToString() & ","
                                                                                                                                    Sql = Sql & NumeroChiamata.ToString() & ","
                                                                                                                                    ' This must be the same number written to
                                                                                                                                    ' UltimoProgressivoLogStatoEAssegnazioni just above.
                                                                                                                                    Sql = Sql & (UltimoProgressivoLogStatoEAssegnazioniInDatabase + 1).ToString() & ","
                                                                                                                                    ' The status is computed by FNTicketStatus at insert
                                                                                                                                    ' time, inside the same transaction, so the row
                                                                                                                                    ' records the status after the close.
                                                                                                                                    Sql = Sql & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString() & "',"
                                                                                                                                    Sql = Sql & "'" & SIDTipoChiamata.ToString() & "',"
                                                                                                                                    Sql = Sql & AnnoRiferimento.ToString() & ","
                                                                                                                                    Sql = Sql & NumeroChiamata.ToString() & "),"
                                                                                                                                    Sql = Sql & "'" & SidGruppoTipoSupporto1.ToString() & "',"
                                                                                                                                    Sql = Sql & "'" & SidGruppoTipoSupporto2.ToString() & "',"
                                                                                                                                    Sql = Sql & "'" & SidGruppoSupporto.ToString() & "',"
                                                                                                                                    Sql = Sql & Funzioni_di_conversione.BinaryToSQLString(SidOperatoreAssegnato) & ","
                                                                                                                                    Sql = Sql & Funzioni_di_conversione.TimeToSQLString(DataAttuale) & ","
                                                                                                                                    Sql = Sql & Funzioni_di_conversione.BinaryToSQLString(SidLogin) & ")"
                                                                                                                                    Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                    Cmd.Transaction = Tran
                                                                                                                                    StatoErrore = 15
                                                                                                                                    Try
                                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                                    Catch ex As Exception
                                                                                                                                        SwErroreSuComando = True
                                                                                                                                        ' From this step on, each catch sets Ritorno itself,
                                                                                                                                        ' because the rollback branch reached after a
                                                                                                                                        ' logging failure does not assign it.
                                                                                                                                        Ritorno = -1
                                                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                Else
                                                                                                                                    ' If the counter update fails, SwErroreSuComando
                                                                                                                                    ' stays True, so the remaining log steps are skipped
                                                                                                                                    ' and everything is rolled back with -1.
                                                                                                                                    Ritorno = -1
                                                                                                                                End If
                                                                                                                            End If

                                                                                                                            ' This insert is skipped if the status log insert or
                                                                                                                            ' its counter update failed. In that case Ritorno is
                                                                                                                            ' already -1.
                                                                                                                            If Not SwErroreSuComando Then
                                                                                                                                ' One header row is written per change in
                                                                                                                                ' StoricoChiamateLogModifiche, numbered with the
                                                                                                                                ' modification counter. The detail rows that follow
                                                                                                                                ' share this number. The header is written even when
                                                                                                                                ' the status did not change.
                                                                                                                                Sql = "insert into StoricoChiamateLogModifiche"
                                                                                                                                Sql = Sql & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                Sql = Sql & " DataModifica, SIDOperatoreModifica)"
                                                                                                                                Sql = Sql & " values('" & SIDOrganizzazione.ToString() & "',"
                                                                                                                                Sql = Sql & "'" & SIDTipoChiamata.ToString() & "',"
                                                                                                                                Sql = Sql & AnnoRiferimento.ToString() & ", " & NumeroChiamata.ToString() & ", "
                                                                                                                                Sql = Sql & UltimoProgressivoModificaInDatabase & ","
                                                                                                                                Sql = Sql & Funzioni_di_conversione.TimeToSQLString(DataAttuale) & ","
                                                                                                                                Sql = Sql & Funzioni_di_conversione.BinaryToSQLString(SidLogin) & ")"
                                                                                                                                Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                Cmd.Transaction = Tran
                                                                                                                                StatoErrore = 16
                                                                                                                                Try
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwErroreSuComando = True
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                            ' Up to eight detail rows share the header's number:
                                                                                                                            ' status (only when it changed), approval date,
                                                                                                                            ' closing operator, the three solution types, notes
                                                                                                                            ' (only when they changed) and work date (only when
                                                                                                                            ' a period was open). The other five are always
                                                                                                                            ' written. A close with no status change, equal
                                                                                                                            ' notes and no open period therefore logs exactly
                                                                                                                            ' five detail rows.
                                                                                                                            If Not SwErroreSuComando AndAlso StatusChiamataCorrente <> StatoChiamataLetto Then
                                                                                                                                ' Old and new status are logged as the decimal
                                                                                                                                ' strings of their byte values.
                                                                                                                                Sql = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                                        UltimoProgressivoModificaInDatabase, _
                                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoStatusChiamata, _
                                                                                                                                                                                        CByte(StatusChiamataCorrente).ToString, CByte(StatoChiamataLetto).ToString)
                                                                                                                                ' Each FunzioniLogModifiche helper returns a ready
                                                                                                                                ' SQL statement, which is run here like any other
                                                                                                                                ' command in the transaction.
                                                                                                                                Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                Cmd.Transaction = Tran
                                                                                                                                StatoErrore = 17
                                                                                                                                Try
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwErroreSuComando = True
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                            If Not SwErroreSuComando Then
                                                                                                                                ' The approval date is logged with DATA_DUMMY as its
                                                                                                                                ' old value, as having no previous value, and
                                                                                                                                ' DataAttuale as its new value.
                                                                                                                                Sql = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                                       UltimoProgressivoModificaInDatabase, _
                                                                                                                                                                                       CodiceCampoModificatoInChiamata.CampoDataApprovazione, _
                                                                                                                                                                                       DATA_DUMMY, DataAttuale)
                                                                                                                                Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                Cmd.Transaction = Tran
                                                                                                                                ' Steps 18 to 24 each mark one detail row, so the
                                                                                                                                ' last four digits of a message identify which row
                                                                                                                                ' failed.
                                                                                                                                StatoErrore = 18
                                                                                                                                Try
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwErroreSuComando = True
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                            If Not SwErroreSuComando Then
                                                                                                                                ' The closing operator is logged from Nothing to the
                                                                                                                                ' caller's SID.
                                                                                                                                Sql = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                                      UltimoProgressivoModificaInDatabase, _
                                                                                                                                                                                      CodiceCampoModificatoInChiamata.CampoSIDOperatoreChiusura, _
                                                                                                                                                                                      Nothing, SidLogin)
                                                                                                                                Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                Cmd.Transaction = Tran
                                                                                                                                StatoErrore = 19
                                                                                                                                Try
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwErroreSuComando = True
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                            If Not SwErroreSuComando Then
                                                                                                                                ' Each solution type is logged with
                                                                                                                                ' GUID_NULLO.ToString() as its old value, whatever
                                                                                                                                ' the ticket held before.
                                                                                                                                Sql = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                                        UltimoProgressivoModificaInDatabase, _
                                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione1, _
                                                                                                                                                                                        GUID_NULLO.ToString(), SIDTipoSoluzione1.ToString())
                                                                                                                                Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                Cmd.Transaction = Tran
                                                                                                                                ' StatoErrore 20, 21 and 22 mark solution types 1, 2
                                                                                                                                ' and 3. For example, a message ending 0021 points
                                                                                                                                ' at the type 2 row.
                                                                                                                                StatoErrore = 20
                                                                                                                                Try
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwErroreSuComando = True
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                            If Not SwErroreSuComando Then
                                                                                                                                Sql = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                                        UltimoProgressivoModificaInDatabase, _
                                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione2, _
                                                                                                                                                                                        GUID_NULLO.ToString(), SIDTipoSoluzione2.ToString())
                                                                                                                                Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                Cmd.Transaction = Tran
                                                                                                                                StatoErrore = 21
                                                                                                                                Try
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwErroreSuComando = True
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                            If Not SwErroreSuComando Then
                                                                                                                                Sql = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                                        UltimoProgressivoModificaInDatabase, _
                                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione3, _
                                                                                                                                                                                        GUID_NULLO.ToString(), SIDTipoSoluzione3.ToString())
                                                                                                                                Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                Cmd.Transaction = Tran
                                                                                                                                StatoErrore = 22
                                                                                                                                Try
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwErroreSuComando = True
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                            ' The notes are logged only when the trimmed new
                                                                                                                            ' notes differ from the trimmed stored notes, and
                                                                                                                            ' their old value is logged as an empty string.
                                                                                                                            If Not SwErroreSuComando AndAlso NoteVecchieTicket.ToString.Trim <> NoteSoluzione.ToString.Trim Then
                                                                                                                                ' The new value is logged trimmed. For example, new
                                                                                                                                ' notes "  done  " against stored notes "done"
                                                                                                                                ' compare equal after trimming, so no row is
                                                                                                                                ' written, while the column itself receives the
                                                                                                                                ' untrimmed text.
                                                                                                                                Sql = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                                        UltimoProgressivoModificaInDatabase, _
                                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoNoteSoluzione, "", NoteSoluzione.ToString.Trim)
                                                                                                                                Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                Cmd.Transaction = Tran
                                                                                                                                StatoErrore = 23
                                                                                                                                Try
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwErroreSuComando = True
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                            If Not SwErroreSuComando Then
                                                                                                                                ' The work date change is logged only when a period
                                                                                                                                ' was open, from its date to DATA_DUMMY.
                                                                                                                                If (DataLavorazioneCorrente <> DATA_DUMMY) Then
                                                                                                                                    ' DataLavorazioneCorrente still holds the date read
                                                                                                                                    ' before the update, which is logged as the old
                                                                                                                                    ' value. DATA_DUMMY stands for the NULL that the
                                                                                                                                    ' closing update wrote.
                                                                                                                                    Sql = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                                           UltimoProgressivoModificaInDatabase, _
                                                                                                                                                                                           CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, _
                                                                                                                                                                                           DataLavorazioneCorrente, DATA_DUMMY)
                                                                                                                                    Cmd = New SqlCommand(Sql, Cn)
                                                                                                                                    Cmd.Transaction = Tran
                                                                                                                                    StatoErrore = 24
                                                                                                                                    Try
                                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                                    Catch ex As Exception
                                                                                                                                        SwErroreSuComando = True
                                                                                                                                        Ritorno = -1
                                                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
                                                                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                End If
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' Logging is on, but this is not the
                                                                                                                            ' TicketServerModifica server.
                                                                                                                            SwErroreSuComando = True
                                                                                                                            ' The update from step 13 and any period end date
                                                                                                                            ' are undone here. No message is built, so only
                                                                                                                            ' Ritorno tells the caller why.
                                                                                                                            Ritorno = -94
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' A -1 or -94 set above sends control to the
                                                                                                                    ' rollback. The mail step runs only when the close
                                                                                                                    ' and all required logging succeeded.
                                                                                                                    If Not SwErroreSuComando Then
                                                                                                                        ' Mails are prepared on the same connection and
                                                                                                                        ' transaction, only after every write and log row
                                                                                                                        ' has succeeded.
                                                                                                                        Dim Messaggi As New OggettoMail(Cn, Tran, SIDOrganizzazione)
                                                                                                                        ' The mail call receives the status read before the
                                                                                                                        ' close, not the new one. If it throws instead of
                                                                                                                        ' returning False, the outer handler rolls back the
                                                                                                                        ' whole close and returns -1.
                                                                                                                        If Not Messaggi.InviaMessaggi_TicketDisapprovazioneEChiusura(SIDTipoChiamata, AnnoRiferimento, _
                                                                                                                                                                        NumeroChiamata, StatusChiamataCorrente) Then
                                                                                                                            ' A False result from the mail call does not undo
                                                                                                                            ' the close: the transaction is still committed and
                                                                                                                            ' only Ritorno changes, 20 instead of 2.
                                                                                                                            Ritorno = 20
                                                                                                                        Else
                                                                                                                            ' Ritorno is set to 2 before Commit. If the commit
                                                                                                                            ' itself throws, the outer handler overwrites it
                                                                                                                            ' with -1.
                                                                                                                            Ritorno = 2
                                                                                                                        End If
                                                                                                                        ' This is the only commit. Every other exit rolls
                                                                                                                        ' the transaction back.
                                                                                                                        Tran.Commit()
                                                                                                                    Else
                                                                                                                        ' Ritorno was already set by the step that failed,
                                                                                                                        ' to -1 or -94.
                                                                                                                        Tran.Rollback()
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' The closing update failed.
                                                                                                                    Tran.Rollback()
                                                                                                                    Ritorno = -1
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' SwStopEsecuzione is set only together with
                                                                                                                ' Ritorno, to -1 or -302.
                                                                                                                Tran.Rollback()
                                                                                                            End If

                                                                                                        Else
                                                                                                            ' As at every refusal branch, StringaErrore is not
                                                                                                            ' assigned here. The caller learns the reason from
                                                                                                            ' Ritorno alone.
                                                                                                            Tran.Rollback()
                                                                                                            Ritorno = -390
                                                                                                        End If
                                                                                                    Else
                                                                                                        ' Step 11, the solution-type authorisation query,
                                                                                                        ' failed to run. Its message ending 0011 is already
                                                                                                        ' in StringaErrore.
                                                                                                        Tran.Rollback()
                                                                                                        Ritorno = -1
                                                                                                    End If
                                                                                                Else
                                                                                                    'Non autorizzato disapprovazione
                                                                                                    Tran.Rollback()
                                                                                                    ' Reached when the caller has no group row in this
                                                                                                    ' organisation, or when every group's authorisation
                                                                                                    ' result is 0.
                                                                                                    Ritorno = -383
                                                                                                End If
                                                                                            Else
                                                                                                ' Step 10, the group authorisation sum, failed to
                                                                                                ' run. Its message ends 0010.
                                                                                                Tran.Rollback()
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else
                                                                                            Tran.Rollback()
                                                                                            Ritorno = -88
                                                                                        End If
                                                                                    Else
                                                                                        Tran.Rollback()
                                                                                        ' A ticket that passes the status test but is still
                                                                                        ' actively depending ends here, before anything has
                                                                                        ' been written.
                                                                                        Ritorno = -120
                                                                                    End If
                                                                                Else
                                                                                    Tran.Rollback()
                                                                                    ' Any status other than the three awaiting-approval
                                                                                    ' values ends here, including a number with no enum
                                                                                    ' member.
                                                                                    Ritorno = -363
                                                                                End If

                                                                            Else
                                                                                Tran.Rollback()
                                                                                ' A DataModifica equal to or later than DataAttuale
                                                                                ' ends here, with nothing changed.
                                                                                Ritorno = -127
                                                                            End If
                                                                        Else
                                                                            Tran.Rollback()
                                                                            ' No StoricoChiamate row matched the four key
                                                                            ' values, so the sentinel still holds its reset
                                                                            ' value.
                                                                            Ritorno = -86
                                                                        End If
                                                                    Else
                                                                        ' Step 9, the ticket read, failed to run. Its
                                                                        ' message ends 0009.
                                                                        Tran.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    Tran.Rollback()
                                                                    ' Types 1 and 2 passed, but no TipiSoluzione3 row
                                                                    ' matched all four keys.
                                                                    Ritorno = -250
                                                                End If
                                                            Else
                                                                Tran.Rollback()
                                                                ' Step 8, the TipiSoluzione3 lookup, failed to run.
                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            Tran.Rollback()
                                                            Ritorno = -249
                                                        End If
                                                    Else
                                                        Tran.Rollback()
                                                        ' Step 7, the TipiSoluzione2 lookup, failed to run.
                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    Tran.Rollback()
                                                    Ritorno = -248
                                                End If
                                            Else
                                                Tran.Rollback()
                                                ' Step 6, the TipiSoluzione1 lookup, failed to run.
                                                Ritorno = -1
                                            End If
                                        Else
                                            Tran.Rollback()
                                            ' For example, HomeServer A with NomeServer B returns
                                            ' -6. A blank HomeServer, or HomeServer A with
                                            ' NomeServer A, passes.
                                            Ritorno = -6
                                        End If
                                    Else
                                        Tran.Rollback()
                                        ' No Organizzazioni row matched the SIDOrganizzazione
                                        ' argument.
                                        Ritorno = -5
                                    End If
                                Else
                                    Tran.Rollback()
                                    ' Step 5, the organisation read, failed to run.
                                    Ritorno = -1
                                End If

                            Else
                                Tran.Rollback()
                                ' InAggiornamento true, or no Configurazione row at all, ends here
                                ' before any organisation data is read.
                                Ritorno = -4
                            End If
                        Else
                            Tran.Rollback()
                            ' Step 4, the Configurazione read, failed to run.
                            Ritorno = -1
                        End If
                    Else
                        Tran.Rollback()
                        ' LX001 ran but returned a different value. No message is built for this
                        ' case.
                        Ritorno = -3
                    End If
                Else
                    Tran.Rollback()
                    ' Step 3, the LX001 call, failed.
                    Ritorno = -1
                End If
            Else
                Tran.Rollback()
                ' Step 2, building the LX001 command, failed.
                Ritorno = -1
            End If
        Else
            Tran.Rollback()
            ' Step 1, the identity query, failed.
            Ritorno = -1
        End If

    Catch ex As Exception
        ' Handles any exception not caught at a single step, for example a NULL read by a typed
        ' getter. "LP:" marks messages coming from this handler, and the number after it is the
        ' last StatoErrore assigned. For example, "[SPChiamataMiaDisapprovaEChiudi - 0000 - LP:
        ' 0009] - ..." points to a failure while the ticket row was being read.
        StringaErrore = "[" & TipoProc.ToString & " - 0000 - LP: " & Right("0000" & StatoErrore.ToString, 4) & "] - " & ex.Message
        ' The message is sent before any cleanup, so it reaches the client even if the rollback
        ' below throws.
        Pipe.Send(StringaErrore.ToString)
        ' An open reader is closed first, because the rollback cannot run on the connection while
        ' a reader is still open.
        If Not DatiLetti Is Nothing AndAlso Not DatiLetti.IsClosed Then DatiLetti.Close()
        ' Tran is still Nothing when the failure happens before BeginTransaction, for example
        ' while opening the connection.
        If Tran IsNot Nothing Then Tran.Rollback()
        ' This overrides whatever Ritorno held, including a 2 or 20 set just before a failed
        ' commit.
        Ritorno = -1
    Finally
        ' The Finally block runs on every exit: the early return, after commit and after the outer
        ' handler. On the early return Cn is Nothing.
        If Not Cn Is Nothing Then Cn.Dispose()
    End Try
End Sub


End Class
