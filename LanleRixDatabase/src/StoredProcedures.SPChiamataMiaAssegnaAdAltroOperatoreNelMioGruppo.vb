' Runs as a SQL CLR stored procedure that passes a ticket from the operator holding it to another
' member of the ticket's own support group, or leaves it unassigned. Control descends through
' nested checks: licence, maintenance flag, organization, ticket row and status, ownership,
' suspension, group catalog, assignment rights and target membership. Each failing check rolls
' back with its own negative Ritorno. After all of them pass, the ticket row is updated, the open
' work period is closed, work-log text and change logs are written, and a notification is sent
' before the commit. Every step shares one connection, transaction, command and reader, plus
' Contatore and SwInterrompi, so the steps run strictly in sequence.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Hands a ticket that is currently assigned to the calling login over to another operator of
    ''' the ticket's own support group. When the target converts to "00", the assignee is cleared
    ''' instead. All reads and writes run in one transaction on the context connection.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo( _
                    <Out()> ByRef Ritorno As SqlInt32, _
                    <Out()> ByRef StringaErrore As SqlString, _
                    ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                    ByVal SIDOrganizzazione As SqlGuid, _
                    ByVal SIDTipoChiamata As SqlGuid, _
                    ByVal AnnoRiferimento As SqlInt16, _
                    ByVal NumeroChiamata As SqlInt32, _
                    ByVal SIDOperatoreAssegnato As SqlBinary, _
                    <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
                    ByVal SwPublic As SqlBoolean)


        ' pCodice ties this Sub to its role. Its member name, through ToString, opens every error
        ' text, so a failure at step 5 is sent as
        ' "[SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo - 0005] - " followed by the exception
        ' message. Its numeric value goes to LX001 as @I_P03, and every Select Case and pCodice
        ' test below compares against it. Nothing reassigns it, so those tests resolve the same
        ' way on every call. Changing this value would move the Sub onto another set of branches.
        Dim pCodice As TipoProcedura = TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo

        ' One command variable serves every step. Each step stores a brand new SqlCommand here and
        ' sets its Transaction before running it. The four parameters added for LX001 therefore
        ' belong only to that command object and never reach the plain-text queries that follow.
        Dim Comando As SqlCommand
        ' Starts as Nothing so that the Finally block can tell whether a connection was ever
        ' created. The early return of the rights probe leaves it Nothing, so Dispose is skipped.
        ' Every other exit, whether committed, rolled back or failed, disposes the connection
        ' there.
        Dim Connessione As SqlConnection = Nothing
        ' Starts as Nothing so that the outer Catch rolls back only after BeginTransaction has
        ' run. On every normal path through the nested checks, the transaction ends either with
        ' the single Commit after the notification or with one of the Rollback calls paired with a
        ' Ritorno code.
        Dim tran As SqlTransaction = Nothing
        ' Taken once from the server's local clock through Date.Now. Besides stamping the written
        ' dates, it feeds the day, month and year arithmetic of the licence check, and it is
        ' compared with the ticket's stored DataModifica. This procedure writes DataOperazione
        ' into that column, so the comparison orders this call after the last modification it
        ' stored.
        Dim DataOperazione As DateTime
        ' Receives the organization's HomeServer, trimmed and upper-cased; an empty value lets the
        ' call run on any server. The empty default survives only when step 5 reads no
        ' organization row. That path ends with -5 before HomeServer is tested, so the default
        ' never lets a missing organization through.
        Dim HomeServer As String = ""
        ' Column cursor for the two multi-column reads, steps 5 and 6. It is set to 0 before each
        ' row and advanced after every Get, so the Get calls must follow the SELECT list exactly.
        ' Step 5 walks it from 0 to 4, over the five organization columns.
        Dim Colonna As Integer
        ' Holds LX001's reply taken from @O_P04. It is compared once with a value computed from
        ' the year of DataOperazione. Any other value sends the call to -3, even a reply that
        ' would match in a different year.
        Dim Esito As Integer
        ' Scratch holder for the name of the parameter being added. The same variable serves all
        ' four LX001 parameters, one after another.
        Dim NomeParam As String

        ' Param01 to Param04 belong only to the LX001 call of steps 2 and 3: three Int inputs and
        ' one Int output. Param04 is the only one read back once the call has run.
        Dim Param01 As SqlParameter
        Dim Param02 As SqlParameter
        Dim Param03 As SqlParameter
        Dim Param04 As SqlParameter

        Dim DirittoEsecuzioneSpecifica As Boolean = True

        ' Created only after every check and write has succeeded, so no notification object exists
        ' on any refusal path or after any failed step.
        Dim OggettoNotifica As OggettoMail

        Dim AnnoCorrente As Integer
        Dim MeseCorrente As Integer

        ' Step counter for error texts. Each database step sets it before running, with values 1
        ' to 32, so the error prefix names the step that failed. Its start value 0 matters when
        ' opening the connection or beginning the transaction fails, because both happen before
        ' step 1. The outer Catch then reports "LP: 0000".
        Dim Contatore As Short = 0

        ' Stop flag shared by every step. A step failure sets it and nothing clears it, so every
        ' later "If SwInterrompi = False" fails and control falls through the nested Else branches
        ' to a rollback. The logging block also sets it on purpose for the -94 case. A failed
        ' work-log insert carries it past the logging block to the final rollback.
        Dim SwInterrompi As Boolean

        ' This server's name from @@servername, trimmed and upper-cased at step 1. It is compared
        ' with three organization columns. HomeServer decides whether the call may start,
        ' TicketServerLavorazione whether the work period may be closed, and TicketServerModifica
        ' whether change logging may run.
        Dim NomeServer As String = ""
        ' ServerLavorazione and ServerModifica are read at step 5 but tested only after the ticket
        ' row has been updated at step 17. A mismatch on either one therefore undoes a completed
        ' update by rolling back, instead of refusing the call before any write.
        Dim ServerLavorazione As String = ""
        Dim ServerModifica As String = ""
        ' Organization switch read at step 5 without a NULL fallback. When it is False, the
        ' modification counter is not advanced and no status or change-log rows are written. The
        ' ticket update, the work-period close and the work-log insert still happen.
        Dim SwAttivaLogChiamate As Boolean

        ' The three progressives come from the ticket row at step 6.
        ' UltimoProgressivoLogStatoEAssegnazioni is written back plus one only on a status change.
        ' UltimoProgressivoLavorazione selects the work period that step 18 closes.
        ' UltimoProgressivoModifica numbers the change-log rows when logging is on.
        Dim UltimoProgressivoLogStatoEAssegnazioni As Integer = 0
        Dim UltimoProgressivoLavorazione As Integer = 0
        Dim UltimoProgressivoModifica As Integer = 0

        ' Typed Guid while the parameter is SqlGuid. Each comparison widens it to SqlGuid and
        ' yields a SqlBoolean, which If treats as true only for two equal non-null values. A NULL
        ' SIDOrganizzazione therefore never matches, whatever row was read.
        Dim SIDOrganizzazioneRipetuto As Guid

        ' The ticket's three problem types, read at step 6 without a NULL fallback. Nothing here
        ' tests them. They are only passed, as quoted GUID text, to the authorization functions of
        ' steps 11 to 14, which compute the right flags.
        Dim SIDTipoProblemaRipetuto1 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDTipoProblemaRipetuto2 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDTipoProblemaRipetuto3 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO

        ' Result of step 11, the problem-type authorization on the object's predefined group. It
        ' is the one input shared by the three right tests. When it is True, a level passes
        ' without its own right, provided the group applied at that level equals the object's
        ' default for that level.
        Dim SwDirittoAssegnaAMe As Boolean = False
        ' Results of steps 12, 13 and 14. Each starts False and is assigned only when its catalog
        ' query returns a row. An absent catalog row therefore counts as "no right" for that
        ' level, and the test then rests on the predefined-group side alone.
        Dim DirittoAlmenoUnoSIDTipoGruppoSupporto1Assegnabile As Boolean = False
        Dim DirittoAlmenoUnoSIDTipoGruppoSupporto2Assegnabile As Boolean = False
        Dim DirittoAlmenoUnoSIDGruppoSupportoAssegnabile As Boolean = False

        ' Default groups of the ticket's object, read at step 7. They are only compared with the
        ' groups being applied inside the three right tests. Nothing writes them back to the
        ' ticket.
        Dim SIDTipoGruppoSupportoOggetto1 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDTipoGruppoSupportoOggetto2 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDGruppoSupportoOggetto As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO

        ' Groups to apply, typed SqlGuid so their ToString can be placed between quotes in the
        ' queries. For this procedure they are copies of the ticket's own groups, so every later
        ' query and write uses the groups the ticket already has.
        Dim SIDTipoGruppoSupportoDaApplicare1 As SqlGuid
        Dim SIDTipoGruppoSupportoDaApplicare2 As SqlGuid
        Dim SIDGruppoSupportoDaApplicare As SqlGuid

        ' The ticket's stored groups from step 6, read without a NULL fallback. Besides being
        ' copied to the groups to apply, they are the old values in the SwVaria tests and in the
        ' three group change logs.
        Dim SIDTipoGruppoSupporto1 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDGruppoSupporto As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        ' Ticket suspension from step 6. It is assigned only when a ticket row is read. The
        ' suspension test sits inside the row-found branch, so it sees either the stored value or
        ' the NULL fallback.
        Dim SIDSospensione As Guid

        ' Ticket status from FNTicketStatus at step 6. The INDEFINITO start value remains only
        ' when no ticket row is read, and that path ends with -86 before the status is examined.
        ' The value read here is the old status in the logs and the status handed to the
        ' notification.
        Dim StatoChiamata As StatusChiamata = StatusChiamata.INDEFINITO
        ' Status read back by Tran_LeggiStatoChiamata after the update. That read happens only on
        ' the logging path on the modification server, and the value is compared there with
        ' StatoChiamata. On every other path it is neither assigned nor read.
        Dim StatusChiamataCorrente As StatusChiamata

        ' DATA_DUMMY stands for "no date" throughout: it is the start value and the fallback for a
        ' NULL column. Later tests against it decide whether the first-assignment columns are
        ' written, whether step 18 closes a work period, and which date change rows are logged.
        Dim DataPrimaAssegnazione As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        Dim DataAssegnazioneCorrente As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        Dim DataLavorazioneCorrente As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        Dim DataModifica As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY

        ' Nicknames come from suser_sname over the stored SIDs and fall back to "---\---" when the
        ' result is NULL. NickOperatoreAssegnazione and NickOperatoreAssegnato, the previous
        ' assigner and the previous assignee, are the ones passed to the notification.
        Dim NickOperatorePrimaAssegnazione As String = ""
        Dim NickOperatoreAssegnato As String = ""
        Dim NickOperatoreAssegnazione As String = ""
        Dim NickOperatoreModifica As String = ""

        ' Despite its name, step 1 overwrites SIDOperatorePrimaAssegnazione with the caller's
        ' login SID. From then on it is the acting operator: it is written as assigner, modifier,
        ' first assigner, work-log author and log author. The ticket's stored first assigner is
        ' read into SIDOperatorePrimaAssegnazioneNuovo instead.
        Dim SIDOperatorePrimaAssegnazione As Byte() = New Byte(85) {}
        ' Touched only in the SPChiamataAssegnaAMe branch of the first Select Case, which copies
        ' the caller's SID into it and then into the target. On this procedure's path it keeps the
        ' 86-byte array it is created with.
        Dim SIDOperatoreAssegnazioneNuovo As Byte() = New Byte(85) {}
        ' The ticket's stored first assigner from step 6, or an empty binary when it is NULL. Its
        ' only use is as the old value of the first-assigner change log. The new value written at
        ' step 17 is the caller.
        Dim SIDOperatorePrimaAssegnazioneNuovo As Byte()
        ' The ticket's assignee before this call, or an empty binary when it is NULL. The
        ' ownership test requires it to equal the caller, and the -386 test requires the target to
        ' differ from it. It is also the old value in the assignee change log.
        Dim SIDOperatoreAssegnatoPrecedente As Byte()
        ' The ticket's stored assigner, or Nothing when it is NULL. It is compared with the caller
        ' only in the last change log, which records the caller replacing it.
        Dim SIDOperatoreAssegnazione As Byte()

        ' Starts False and is set to False again just before its five tests. Only this call's
        ' comparisons decide between the update and -93.
        Dim SwVaria As Boolean = False

        ' Pipe back to the calling session. Each step failure is sent through it right away, so
        ' the client sees the error text as a message even though the transaction is rolled back
        ' afterwards.
        Dim sp As SqlPipe = SqlContext.Pipe

        Comando = Nothing

        ' Shared reader. Every step closes it before the next command. If an exception escapes
        ' while it is open, the outer Catch closes it before the rollback.
        Dim Reader As SqlDataReader = Nothing

        Try

            ' The rights probe returns 23 before any connection or transaction is opened. A
            ' successful probe only shows that the call itself was allowed to run.
            If SwTestaDirittiEsecuzione = True Then
                ' Reached only when the probe flag is true. A NULL flag compares as NULL, which If
                ' treats as not true, so NULL behaves like False and the full hand-over runs.
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            ' One timestamp for the whole call. Every date written and every log row of this
            ' hand-over carries exactly the same value.
            DataOperazione = Date.Now

            ' Both values come from the date of this call: AnnoCorrente from the day of the month,
            ' MeseCorrente from the month. Each is multiplied by MOLTIPLICATORE and reduced modulo
            ' its own divisor. They are passed to LX001 as @I_P01 and @I_P02.
            AnnoCorrente = (DatePart(DateInterval.Day, DataOperazione) * MOLTIPLICATORE) Mod DIVISORE1
            ' DatePart gives 1 to 12 for the month and 1 to 31 for the day, so both values change
            ' with the call date. LX001's answer is then checked against a year-based value
            ' computed the same way, with MOLTIPLICATORE and a modulus.
            MeseCorrente = (DatePart(DateInterval.Month, DataOperazione) * MOLTIPLICATORE) Mod DIVISORE2

            ' The context connection runs in the caller's session, and it allows only one open
            ' reader at a time. That is why every reader below is closed before the next command
            ' runs.
            Connessione = New SqlConnection("context connection=true")

            ' Opening the connection and beginning the transaction sit outside any per-step Try,
            ' so a failure in either goes straight to the outer Catch. In both cases tran is still
            ' Nothing, so that handler sends the message and returns -1 without a rollback.
            Connessione.Open()
            ' ADO.NET refuses to run a command on a connection with a pending local transaction
            ' unless that command's Transaction is set. Every command below is therefore assigned
            ' tran.
            tran = Connessione.BeginTransaction

            ' original_login() is the login that opened the session, even under impersonation. Its
            ' SID identifies the caller for every check and write below.
            Dim Query As String = "select @@servername, suser_sid(original_login())"

            ' The identity query takes no parameters; the server computes both values in the
            ' caller's own session.
            Comando = New SqlCommand(Query, Connessione)
            Comando.Transaction = tran

            ' Every database step follows one pattern. It sets Contatore first, runs in its own
            ' Try, and on failure sets SwInterrompi, builds StringaErrore and sends it through the
            ' SqlPipe.
            Contatore = 1
            Try
                ' A failed step 1 only sets the flag and sends the message. The If below is then
                ' skipped, and control reaches the outermost Else, which rolls back with -1.
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwInterrompi = True
                ' Right pads the counter to four characters: Contatore 1 makes "00001", and its
                ' last four characters are "0001". Every step's Catch repeats this text pattern,
                ' built from the enum name, the padded step number and the exception message.
                StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                sp.Send(StringaErrore.ToString)
            End Try
            If SwInterrompi = False Then
                With Reader
                    ' A SELECT without FROM always returns one row, so this branch always runs.
                    If .HasRows = True Then
                        .Read()
                        ' NomeServer is trimmed and upper-cased. All three server comparisons
                        ' below normalize both sides the same way.
                        NomeServer = .GetString(0).Trim.ToUpper
                        ' Only the SID read is guarded. An exception from the server-name read
                        ' above would reach the outer Catch and end the call with -1.
                        Try
                            ' A NULL SID makes the cast to Byte() throw, and the fixed fallback
                            ' SID is used instead.
                            SIDOperatorePrimaAssegnazione = .GetValue(1)
                        Catch ex As Exception
                            ' From here on this fallback SID stands for the caller everywhere. It
                            ' is tested against the ticket's assignee for ownership and used in
                            ' the membership filters that name the caller. It is also written as
                            ' assigner, modifier, first assigner and author of the work log and
                            ' the log rows.
                            SIDOperatorePrimaAssegnazione = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    .Close()
                End With

                ' Contatore 2 covers only the building of the LX001 command. Its execution counts
                ' as step 3, so an error raised inside LX001 is reported as "0003".
                Contatore = 2
                Try

                    ' Licence check: LX001 receives the two date-derived values and the procedure
                    ' code, and answers in @O_P04.
                    Comando = New SqlCommand("LX001", Connessione)

                    ' As a stored-procedure command, the parameters below are bound to LX001 by
                    ' name. "@I_P01" to "@O_P04" must therefore match the names LX001 declares.
                    Comando.CommandType = CommandType.StoredProcedure
                    Comando.Transaction = tran

                Catch ex As Exception
                    SwInterrompi = True
                    StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                    sp.Send(StringaErrore.ToString)
                End Try
                If SwInterrompi = False Then

                    NomeParam = "@I_P01"
                    Param01 = Comando.Parameters.Add(NomeParam, SqlDbType.Int)
                    ' The day-based value goes in @I_P01 and the month-based one in @I_P02.
                    ' Swapping the two assignments would swap what LX001 receives.
                    Param01.Value = AnnoCorrente
                    Param01.Direction = ParameterDirection.Input

                    NomeParam = "@I_P02"
                    Param02 = Comando.Parameters.Add(NomeParam, SqlDbType.Int)
                    Param02.Value = MeseCorrente
                    Param02.Direction = ParameterDirection.Input

                    NomeParam = "@I_P03"
                    Param03 = Comando.Parameters.Add(NomeParam, SqlDbType.Int)
                    ' The enum value of pCodice identifies this procedure to LX001.
                    Param03.Value = pCodice
                    Param03.Direction = ParameterDirection.Input

                    NomeParam = "@O_P04"
                    Param04 = Comando.Parameters.Add(NomeParam, SqlDbType.Int)
                    ' Declared Output so that Param04.Value holds LX001's answer once
                    ' ExecuteNonQuery returns. No value is set on it beforehand.
                    Param04.Direction = ParameterDirection.Output

                    Contatore = 3
                    Try
                        ' ExecuteNonQuery is enough here because the answer comes back only
                        ' through @O_P04, which is read right after.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        SwInterrompi = True
                        StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                        sp.Send(StringaErrore.ToString)
                    End Try
                    If SwInterrompi = False Then

                        ' A NULL output makes CInt throw, and the outer handler returns -1.
                        Esito = CInt(Param04.Value)

                        ' The reply has to equal the year, processed with MOLTIPLICATORE and
                        ' DIVISORECORRETTO. Any other reply rolls back with -3.
                        If Esito = (DatePart(DateInterval.Year, DataOperazione) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                            ' Step 4 reads InAggiornamento from Configurazione with no WHERE
                            ' clause. The reader is read once, so only the first row returned
                            ' counts.
                            Query = "select InAggiornamento from Configurazione"

                            Comando = New SqlCommand(Query, Connessione)
                            Comando.Transaction = tran

                            Contatore = 4
                            Try
                                Reader = Comando.ExecuteReader()
                            Catch ex As Exception
                                SwInterrompi = True
                                StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                sp.Send(StringaErrore.ToString)
                            End Try
                            If SwInterrompi = False Then
                                With Reader
                                    If .HasRows = True Then
                                        .Read()
                                        DirittoEsecuzioneSpecifica = .GetBoolean(0)
                                    Else
                                        ' When Configurazione has no row, the flag stays True, and
                                        ' True leads to -4. Work goes ahead only when a row exists
                                        ' and the first row read has InAggiornamento = False. A
                                        ' NULL in that column makes GetBoolean throw, and the
                                        ' outer handler then returns -1.
                                        DirittoEsecuzioneSpecifica = True
                                    End If
                                    .Close()
                                End With

                                If DirittoEsecuzioneSpecifica = False Then

                                    ' This is the lookup pattern used from here on. Reset
                                    ' SIDOrganizzazioneRipetuto, read SIDOrganizzazione from the
                                    ' row, and treat a match with the parameter as "row exists".
                                    ' Without the reset, an earlier hit would stand in for a
                                    ' missing row.
                                    SIDOrganizzazioneRipetuto = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                    ' Step 5 fetches, in one row, the organization's home server,
                                    ' its modification and work servers and its logging switch.
                                    ' All five are needed before the ticket is read. The
                                    ' organization GUID is placed between quotes as text.
                                    Query = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate, TicketServerLavorazione"
                                    Query &= " from Organizzazioni"
                                    Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                    Comando = New SqlCommand(Query, Connessione)
                                    Comando.Transaction = tran

                                    Contatore = 5
                                    Try
                                        Reader = Comando.ExecuteReader()
                                    Catch ex As Exception
                                        SwInterrompi = True
                                        StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                        sp.Send(StringaErrore.ToString)
                                    End Try
                                    If SwInterrompi = False Then
                                        With Reader
                                            If .HasRows = True Then
                                                .Read()

                                                Colonna = 0
                                                ' Read first as the sentinel, so it equals the
                                                ' parameter only if the organization row was
                                                ' actually found.
                                                SIDOrganizzazioneRipetuto = .GetGuid(Colonna)
                                                Colonna += 1
                                                ' These string columns are read without a Try, so a
                                                ' NULL in HomeServer, TicketServerModifica or
                                                ' TicketServerLavorazione throws and the call ends
                                                ' with -1.
                                                HomeServer = .GetString(Colonna).Trim.ToUpper
                                                Colonna += 1
                                                ServerModifica = .GetString(Colonna).Trim.ToUpper
                                                Colonna += 1
                                                ' SwAttivaLogChiamate decides whether the
                                                ' modification counter advances and whether the
                                                ' logging block runs at all.
                                                SwAttivaLogChiamate = .GetBoolean(Colonna)
                                                Colonna += 1
                                                ServerLavorazione = .GetString(Colonna).Trim.ToUpper

                                            End If
                                            .Close()
                                        End With

                                        ' When the organization is not found, the call returns -5.
                                        If SIDOrganizzazioneRipetuto = SIDOrganizzazione Then

                                            ' The call may run only on the organization's home
                                            ' server, or anywhere when HomeServer is empty.
                                            ' Otherwise it returns -6.
                                            If HomeServer.Trim.ToUpper = NomeServer.Trim.ToUpper Or HomeServer.Trim = "" Then

                                                ' pCodice is fixed at the top to
                                                ' SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo,
                                                ' so this procedure takes the first Case of every
                                                ' Select Case on it.
                                                Select Case pCodice
                                                    Case TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo
                                                        ' A NULL target becomes an empty binary, so the
                                                        ' conversions below always receive an array.
                                                        If SIDOperatoreAssegnato.IsNull Then
                                                            SIDOperatoreAssegnato = Funzioni_di_conversione.StringToBinary("0x")
                                                        End If

                                                    ' For SPChiamataAssegnaAMe the target is replaced by
                                                    ' the caller's SID from step 1, so under that code
                                                    ' the caller always becomes the new assignee.
                                                    Case TipoProcedura.SPChiamataAssegnaAMe
                                                        SIDOperatoreAssegnazioneNuovo = SIDOperatorePrimaAssegnazione
                                                        SIDOperatoreAssegnato = SIDOperatoreAssegnazioneNuovo
                                                    ' These two codes leave the target as it was passed.
                                                    Case TipoProcedura.SPChiamataAssegnaNelMioGruppo, TipoProcedura.SPOSInserisci_OperatoreSistema

                                                End Select

                                                ' Reset here so that step 6 can prove the ticket row
                                                ' exists.
                                                SIDOrganizzazioneRipetuto = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                ' The column order is a contract with the reads
                                                ' below. The reader walks Colonna from 0 to 22 in
                                                ' this order, so a column inserted or moved here
                                                ' shifts every later Get call.
                                                Query = "select SIDOrganizzazione, SIDOperatorePrimaAssegnazione, suser_sname(SIDOperatorePrimaAssegnazione),"
                                                Query &= "   DataPrimaAssegnazione, DataAssegnazioneCorrente, DataLavorazioneCorrente,"
                                                Query &= "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                Query &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                Query &= "   SIDOperatoreAssegnato, suser_sname(SIDOperatoreAssegnato), SIDOperatoreAssegnazione, suser_sname(SIDOperatoreAssegnazione),"
                                                Query &= "   SIDSospensione, UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoLavorazione,"
                                                Query &= "   UltimoProgressivoModifica, suser_sname(SIDOperatoreModifica), DataModifica,"
                                                Query &= "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                Query &= " from StoricoChiamate"
                                                ' The ticket key is organization, call type, year
                                                ' and number. The same four values key the update of
                                                ' step 17, the work-period update, the log inserts
                                                ' and the status re-read, so every write targets the
                                                ' row read here.
                                                Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                Query &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                Query &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                Query &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                Comando = New SqlCommand(Query, Connessione)
                                                Comando.Transaction = tran

                                                Contatore = 6
                                                Try
                                                    Reader = Comando.ExecuteReader()
                                                Catch ex As Exception
                                                    SwInterrompi = True
                                                    StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                    sp.Send(StringaErrore.ToString)
                                                End Try
                                                If SwInterrompi = False Then
                                                    With Reader
                                                        If .HasRows = True Then
                                                            .Read()

                                                            Colonna = 0
                                                            SIDOrganizzazioneRipetuto = .GetGuid(Colonna)
                                                            Colonna += 1
                                                            Try
                                                                ' Columns read inside a Try may be NULL and fall
                                                                ' back to an empty binary, "---\---", DATA_DUMMY or
                                                                ' GUID_NULLO. Columns read without a Try must not be
                                                                ' NULL: the problem types, groups, the three
                                                                ' progressives, DataModifica and the status byte. A
                                                                ' NULL there throws, and the outer handler returns
                                                                ' -1 with "LP: 0006".
                                                                SIDOperatorePrimaAssegnazioneNuovo = .GetValue(Colonna)
                                                            Catch ex As Exception
                                                                ' An empty binary marks a first assigner that was
                                                                ' never set. On a first assignment it becomes the
                                                                ' old value in the change log of step 25.
                                                                SIDOperatorePrimaAssegnazioneNuovo = Funzioni_di_conversione.StringToBinary("0x")
                                                            End Try
                                                            Colonna += 1
                                                            Try
                                                                NickOperatorePrimaAssegnazione = .GetString(Colonna).Trim
                                                            Catch ex As Exception
                                                                ' "---\---" is only a display fallback. Nicknames
                                                                ' are never written back to the ticket.
                                                                NickOperatorePrimaAssegnazione = "---\---"
                                                            End Try
                                                            Colonna += 1
                                                            Try
                                                                ' A NULL column becomes DATA_DUMMY, which later
                                                                ' means "never assigned". Step 17 then writes the
                                                                ' first-assignment date and the first assigner,
                                                                ' provided the target does not convert to "00".
                                                                DataPrimaAssegnazione = .GetDateTime(Colonna)
                                                            Catch ex As Exception
                                                                DataPrimaAssegnazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try
                                                            Colonna += 1
                                                            Try
                                                                ' A NULL column becomes DATA_DUMMY. It then adds
                                                                ' nothing to SwVaria, is logged at step 26 as the
                                                                ' old value when logging runs, and reaches the
                                                                ' notification as the previous assignment date.
                                                                DataAssegnazioneCorrente = .GetDateTime(Colonna)
                                                            Catch ex As Exception
                                                                DataAssegnazioneCorrente = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try
                                                            Colonna += 1
                                                            Try
                                                                ' A NULL column becomes DATA_DUMMY, which means no
                                                                ' open work period. Step 18's update and the
                                                                ' work-date change log are both skipped, although
                                                                ' step 17 still writes null to the column.
                                                                DataLavorazioneCorrente = .GetDateTime(Colonna)
                                                            Catch ex As Exception
                                                                DataLavorazioneCorrente = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try
                                                            Colonna += 1
                                                            SIDTipoProblemaRipetuto1 = .GetGuid(Colonna)
                                                            Colonna += 1
                                                            SIDTipoProblemaRipetuto2 = .GetGuid(Colonna)
                                                            Colonna += 1
                                                            SIDTipoProblemaRipetuto3 = .GetGuid(Colonna)
                                                            Colonna += 1
                                                            SIDTipoGruppoSupporto1 = .GetGuid(Colonna)
                                                            Colonna += 1
                                                            SIDTipoGruppoSupporto2 = .GetGuid(Colonna)
                                                            Colonna += 1
                                                            SIDGruppoSupporto = .GetGuid(Colonna)
                                                            Colonna += 1
                                                            Try
                                                                ' A ticket with no assignee yields an empty binary
                                                                ' here. That value then has to equal the caller's
                                                                ' SID at the ownership test before anything else can
                                                                ' proceed.
                                                                SIDOperatoreAssegnatoPrecedente = .GetValue(Colonna)
                                                            Catch ex As Exception
                                                                SIDOperatoreAssegnatoPrecedente = Funzioni_di_conversione.StringToBinary("0x")
                                                            End Try
                                                            Colonna += 1
                                                            Try
                                                                NickOperatoreAssegnato = .GetString(Colonna).Trim
                                                            Catch ex As Exception
                                                                NickOperatoreAssegnato = "---\---"
                                                            End Try
                                                            Colonna += 1
                                                            Try
                                                                SIDOperatoreAssegnazione = .GetValue(Colonna)
                                                            Catch ex As Exception
                                                                ' A NULL assigner becomes Nothing, unlike the other
                                                                ' SIDs of this row, which fall back to an empty
                                                                ' binary.
                                                                SIDOperatoreAssegnazione = Nothing
                                                            End Try
                                                            Colonna += 1
                                                            Try
                                                                NickOperatoreAssegnazione = .GetString(Colonna).Trim
                                                            Catch ex As Exception
                                                                NickOperatoreAssegnazione = "---\---"
                                                            End Try
                                                            Colonna += 1
                                                            Try
                                                                SIDSospensione = .GetGuid(Colonna)
                                                            Catch ex As Exception
                                                                SIDSospensione = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                            End Try
                                                            Colonna += 1
                                                            UltimoProgressivoLogStatoEAssegnazioni = .GetInt32(Colonna)
                                                            Colonna += 1
                                                            UltimoProgressivoLavorazione = .GetInt32(Colonna)
                                                            Colonna += 1
                                                            UltimoProgressivoModifica = .GetInt32(Colonna)
                                                            Colonna += 1
                                                            Try
                                                                NickOperatoreModifica = .GetString(Colonna).Trim
                                                            Catch ex As Exception
                                                                NickOperatoreModifica = "---\---"
                                                            End Try
                                                            Colonna += 1
                                                            ' Read without a fallback and used only in the
                                                            ' ordering test. A stored value later than
                                                            ' DataOperazione refuses the call with -96.
                                                            DataModifica = .GetDateTime(Colonna)
                                                            Colonna += 1
                                                            ' FNTicketStatus has to yield a tinyint. GetByte
                                                            ' does not convert other integer types and would
                                                            ' throw.
                                                            StatoChiamata = CType(.GetByte(Colonna), StatusChiamata)

                                                        End If
                                                        .Close()
                                                    End With

                                                    ' Every Case copies the ticket's current groups, so
                                                    ' a hand-over never moves a ticket to another group.
                                                    ' The hierarchy checks, right checks and membership
                                                    ' checks below all run against the ticket's own
                                                    ' groups. This runs before the row-found test: when
                                                    ' no row was read, the copies are GUID_NULLO and -86
                                                    ' follows.
                                                    Select Case pCodice
                                                        Case TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo
                                                            SIDTipoGruppoSupportoDaApplicare1 = SIDTipoGruppoSupporto1
                                                            SIDTipoGruppoSupportoDaApplicare2 = SIDTipoGruppoSupporto2
                                                            SIDGruppoSupportoDaApplicare = SIDGruppoSupporto
                                                        Case TipoProcedura.SPChiamataAssegnaAMe
                                                            SIDTipoGruppoSupportoDaApplicare1 = SIDTipoGruppoSupporto1
                                                            SIDTipoGruppoSupportoDaApplicare2 = SIDTipoGruppoSupporto2
                                                            SIDGruppoSupportoDaApplicare = SIDGruppoSupporto
                                                        Case TipoProcedura.SPChiamataAssegnaNelMioGruppo
                                                            SIDTipoGruppoSupportoDaApplicare1 = SIDTipoGruppoSupporto1
                                                            SIDTipoGruppoSupportoDaApplicare2 = SIDTipoGruppoSupporto2
                                                            SIDGruppoSupportoDaApplicare = SIDGruppoSupporto
                                                        Case TipoProcedura.SPOSInserisci_OperatoreSistema
                                                            SIDTipoGruppoSupportoDaApplicare1 = SIDTipoGruppoSupporto1
                                                            SIDTipoGruppoSupportoDaApplicare2 = SIDTipoGruppoSupporto2
                                                            SIDGruppoSupportoDaApplicare = SIDGruppoSupporto
                                                    End Select

                                                    ' The sentinel was reset to GUID_NULLO before the
                                                    ' read, so it equals the organization only if a
                                                    ' ticket row was found. When no row was found, the
                                                    ' call returns -86.
                                                    If SIDOrganizzazioneRipetuto = SIDOrganizzazione Then

                                                        ' Only these nine open states can be handed over.
                                                        ' Any other status, including one that does not map
                                                        ' to a listed value, gives -363.
                                                        If StatoChiamata = StatusChiamata.APERTA Or _
                                                           StatoChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Or _
                                                           StatoChiamata = StatusChiamata.APERTA_APPROVATA Or _
                                                           StatoChiamata = StatusChiamata.APERTA_ASSEGNATA Or _
                                                           StatoChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or _
                                                           StatoChiamata = StatusChiamata.APERTA_APPROVATA_ASSEGNATA Or _
                                                           StatoChiamata = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE Or _
                                                           StatoChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Or _
                                                           StatoChiamata = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE Then

                                                            ' These are the object's default groups at the three
                                                            ' levels. They matter only on the predefined-group
                                                            ' side of the right checks of steps 12 to 14.
                                                            Query = "select dbo.FNTicketObjectTipoGruppoSupporto1('" & SIDOrganizzazione.ToString & "', '" & _
                                                                    SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & _
                                                                    NumeroChiamata.ToString & "),"
                                                            Query &= " dbo.FNTicketObjectTipoGruppoSupporto2('" & SIDOrganizzazione.ToString & "', '" & _
                                                                     SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & _
                                                                     NumeroChiamata.ToString & "),"
                                                            Query &= " dbo.FNTicketObjectGruppoSupporto('" & SIDOrganizzazione.ToString & "', '" & _
                                                                     SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & _
                                                                     NumeroChiamata.ToString & ")"

                                                            ' Step 7 selects three scalar function calls without
                                                            ' FROM, so exactly one row comes back and HasRows is
                                                            ' always true.
                                                            Comando = New SqlCommand(Query, Connessione)
                                                            Comando.Transaction = tran

                                                            Contatore = 7
                                                            Try
                                                                Reader = Comando.ExecuteReader()
                                                            Catch ex As Exception
                                                                SwInterrompi = True
                                                                StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                sp.Send(StringaErrore.ToString)
                                                            End Try
                                                            If SwInterrompi = False Then
                                                                With Reader
                                                                    If .HasRows = True Then
                                                                        .Read()

                                                                        Colonna = 0
                                                                        ' If any of the three functions returns NULL,
                                                                        ' GetGuid throws here, and the outer Catch ends the
                                                                        ' call with -1, reported as "LP: 0007".
                                                                        SIDTipoGruppoSupportoOggetto1 = .GetGuid(Colonna)
                                                                        Colonna += 1
                                                                        SIDTipoGruppoSupportoOggetto2 = .GetGuid(Colonna)
                                                                        Colonna += 1
                                                                        SIDGruppoSupportoOggetto = .GetGuid(Colonna)

                                                                    End If
                                                                    .Close()
                                                                End With

                                                                ' The caller, identified by the login SID from step
                                                                ' 1, must be the ticket's current assignee. Both
                                                                ' SIDs are compared as strings produced by
                                                                ' BinaryToString, so equal content matches even in
                                                                ' different arrays. Any other caller is refused with
                                                                ' -88.
                                                                If pCodice = TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo And Not _
                                                                   Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnatoPrecedente) = Funzioni_di_conversione.BinaryToString(SIDOperatorePrimaAssegnazione) Then
                                                                    tran.Rollback()

                                                                    Ritorno = -88

                                                                ElseIf CType(SIDOperatoreAssegnatoPrecedente, SqlBinary) = SIDOperatoreAssegnato Then
                                                                    ' Reached when the target equals the current
                                                                    ' assignee as SqlBinary values. The previous test
                                                                    ' already required the caller to be that assignee,
                                                                    ' so in effect this refuses handing the ticket from
                                                                    ' the caller to the caller.
                                                                    tran.Rollback()

                                                                    Ritorno = -386

                                                                ElseIf pCodice = TipoProcedura.SPChiamataAssegnaAMe And Not _
                                                                   Funzioni_di_conversione.BinaryToString(SIDOperatorePrimaAssegnazione) = _
                                                                   Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) Then

                                                                    ' Tested only for SPChiamataAssegnaAMe, which needs
                                                                    ' the target to be the caller. With this procedure's
                                                                    ' pCodice the first operand of the And is false, and
                                                                    ' control moves on.
                                                                    tran.Rollback()

                                                                    Ritorno = -275

                                                                ElseIf DataOperazione >= DataModifica Then

                                                                    ' Only the administrative and the reopen suspensions
                                                                    ' block the hand-over, with -95. Any other
                                                                    ' SIDSospensione passes, including GUID_NULLO from a
                                                                    ' NULL column.
                                                                    If SIDSospensione <> AAA_Funzioni_Visual_Basic.GUID_SOSPENSIONE_AMMINISTRATIVA And SIDSospensione <> AAA_Funzioni_Visual_Basic.GUID_SOSPENSIONE_RIAPERTURA_TICKET Then

                                                                        SIDOrganizzazioneRipetuto = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                        ' This step and the next two check that the group
                                                                        ' triple exists: level 1 (-187 if missing), level 2
                                                                        ' under that level 1 (-188), and the group under
                                                                        ' both (-51).
                                                                        Query = "select SIDOrganizzazione"
                                                                        ' Step 8 looks up only the level-1 type. The groups
                                                                        ' come from the ticket, so -187 means the ticket's
                                                                        ' own level-1 type is not in TipiGruppoSupporto1 for
                                                                        ' this organization.
                                                                        Query &= " from TipiGruppoSupporto1"
                                                                        Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                        Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"

                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                        Comando.Transaction = tran

                                                                        Contatore = 8
                                                                        Try
                                                                            Reader = Comando.ExecuteReader()
                                                                        Catch ex As Exception
                                                                            SwInterrompi = True
                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                            sp.Send(StringaErrore.ToString)
                                                                        End Try
                                                                        If SwInterrompi = False Then
                                                                            With Reader
                                                                                If .HasRows = True Then
                                                                                    .Read()
                                                                                    SIDOrganizzazioneRipetuto = .GetGuid(0)
                                                                                End If

                                                                                .Close()
                                                                            End With

                                                                            If SIDOrganizzazioneRipetuto = SIDOrganizzazione Then

                                                                                SIDOrganizzazioneRipetuto = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                Query = "select SIDOrganizzazione"
                                                                                ' Step 9 requires the level-2 type under the same
                                                                                ' level-1 type. A level-2 entry filed under another
                                                                                ' level 1 does not count.
                                                                                Query &= " from TipiGruppoSupporto2"
                                                                                Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"
                                                                                Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDaApplicare2.ToString & "'"

                                                                                Comando = New SqlCommand(Query, Connessione)
                                                                                Comando.Transaction = tran

                                                                                Contatore = 9
                                                                                Try
                                                                                    Reader = Comando.ExecuteReader()
                                                                                Catch ex As Exception
                                                                                    SwInterrompi = True
                                                                                    StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                    sp.Send(StringaErrore.ToString)
                                                                                End Try
                                                                                If SwInterrompi = False Then
                                                                                    With Reader
                                                                                        If .HasRows = True Then
                                                                                            .Read()
                                                                                            SIDOrganizzazioneRipetuto = .GetGuid(0)
                                                                                        End If

                                                                                        .Close()
                                                                                    End With

                                                                                    If SIDOrganizzazioneRipetuto = SIDOrganizzazione Then

                                                                                        SIDOrganizzazioneRipetuto = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                        Query = "select SIDOrganizzazione"
                                                                                        ' Step 10 requires the full triple in
                                                                                        ' GruppiSupporto. It is the same triple that the
                                                                                        ' right test of step 14 and the membership filter of
                                                                                        ' step 15 use.
                                                                                        Query &= " from GruppiSupporto"
                                                                                        Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                        Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"
                                                                                        Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDaApplicare2.ToString & "'"
                                                                                        Query &= "   and SIDGruppoSupporto = '" & SIDGruppoSupportoDaApplicare.ToString & "'"

                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                        Comando.Transaction = tran

                                                                                        Contatore = 10
                                                                                        Try
                                                                                            Reader = Comando.ExecuteReader()
                                                                                        Catch ex As Exception
                                                                                            SwInterrompi = True
                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                            sp.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                        If SwInterrompi = False Then
                                                                                            With Reader
                                                                                                If .HasRows = True Then
                                                                                                    .Read()
                                                                                                    SIDOrganizzazioneRipetuto = .GetGuid(0)
                                                                                                End If

                                                                                                .Close()
                                                                                            End With

                                                                                            If SIDOrganizzazioneRipetuto = SIDOrganizzazione Then

                                                                                                ' SwDirittoAssegnaAMe comes from the problem-type
                                                                                                ' authorization on the object's predefined group. It
                                                                                                ' feeds the second half of the three right checks
                                                                                                ' below.
                                                                                                Query = "select dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione("
                                                                                                Query &= "'" & SIDOrganizzazione.ToString & "',"
                                                                                                Query &= "'" & SIDTipoProblemaRipetuto1.ToString & "',"
                                                                                                Query &= "'" & SIDTipoProblemaRipetuto2.ToString & "',"
                                                                                                Query &= "'" & SIDTipoProblemaRipetuto3.ToString & "')"

                                                                                                Comando = New SqlCommand(Query, Connessione)
                                                                                                Comando.Transaction = tran

                                                                                                Contatore = 11
                                                                                                Try
                                                                                                    Reader = Comando.ExecuteReader()
                                                                                                Catch ex As Exception
                                                                                                    SwInterrompi = True
                                                                                                    StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                    sp.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                                If SwInterrompi = False Then
                                                                                                    With Reader
                                                                                                        If .HasRows = True Then
                                                                                                            .Read()
                                                                                                            ' A NULL function result makes GetBoolean throw, and
                                                                                                            ' the outer Catch ends the call with -1, reported as
                                                                                                            ' "LP: 0011".
                                                                                                            SwDirittoAssegnaAMe = .GetBoolean(0)
                                                                                                        End If

                                                                                                        .Close()
                                                                                                    End With

                                                                                                    SIDOrganizzazioneRipetuto = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                                    ' Right at level 1. The function receives the
                                                                                                    ' level-1 group and GUID_NULLO for the two levels
                                                                                                    ' below. The FROM on TipiGruppoSupporto1 yields a
                                                                                                    ' row only for an existing level-1 group; with no
                                                                                                    ' row the flag keeps False.
                                                                                                    Query = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                    Query &= "'" & SIDOrganizzazione.ToString & "',"
                                                                                                    Query &= "'" & SIDTipoProblemaRipetuto1.ToString & "',"
                                                                                                    Query &= "'" & SIDTipoProblemaRipetuto2.ToString & "',"
                                                                                                    Query &= "'" & SIDTipoProblemaRipetuto3.ToString & "',"
                                                                                                    Query &= "'" & SIDTipoGruppoSupportoDaApplicare1.ToString & "',"
                                                                                                    Query &= "'" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "',"
                                                                                                    Query &= "'" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "')"

                                                                                                    ' The FROM clause limits the function call to the
                                                                                                    ' existing level-1 catalog row, and the reader reads
                                                                                                    ' only the first result row.
                                                                                                    Query &= " from TipiGruppoSupporto1"
                                                                                                    Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                    Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"

                                                                                                    Comando = New SqlCommand(Query, Connessione)
                                                                                                    Comando.Transaction = tran

                                                                                                    Contatore = 12
                                                                                                    Try
                                                                                                        Reader = Comando.ExecuteReader()
                                                                                                    Catch ex As Exception
                                                                                                        SwInterrompi = True
                                                                                                        StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                        sp.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                    If SwInterrompi = False Then
                                                                                                        With Reader
                                                                                                            If .HasRows = True Then
                                                                                                                .Read()
                                                                                                                ' A NULL result throws here just as at step 11,
                                                                                                                ' giving -1 with "LP: 0012".
                                                                                                                DirittoAlmenoUnoSIDTipoGruppoSupporto1Assegnabile = .GetBoolean(0)
                                                                                                            End If

                                                                                                            .Close()
                                                                                                        End With

                                                                                                        ' VB gives And a higher precedence than Or. This
                                                                                                        ' test therefore reads: the level-1 group is
                                                                                                        ' assignable by right, or the caller holds the
                                                                                                        ' predefined-group right and the level-1 group being
                                                                                                        ' applied is the object's default one. Parentheses
                                                                                                        ' around the Or would change which tickets pass. A
                                                                                                        ' failure here returns -226.
                                                                                                        If DirittoAlmenoUnoSIDTipoGruppoSupporto1Assegnabile Or SwDirittoAssegnaAMe And SIDTipoGruppoSupportoDaApplicare1 = SIDTipoGruppoSupportoOggetto1 Then

                                                                                                            ' Example: this branch is reached when the level-1
                                                                                                            ' right is False, SwDirittoAssegnaAMe is True and
                                                                                                            ' the ticket's level-1 type equals the object's
                                                                                                            ' default. With both flags False, no group can reach
                                                                                                            ' this branch.
                                                                                                            SIDOrganizzazioneRipetuto = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                                            ' Right at level 2. The function receives both
                                                                                                            ' levels and GUID_NULLO for the group. With no
                                                                                                            ' matching TipiGruppoSupporto2 row the flag keeps
                                                                                                            ' False.
                                                                                                            Query = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                            Query &= "'" & SIDOrganizzazione.ToString & "',"
                                                                                                            Query &= "'" & SIDTipoProblemaRipetuto1.ToString & "',"
                                                                                                            Query &= "'" & SIDTipoProblemaRipetuto2.ToString & "',"
                                                                                                            Query &= "'" & SIDTipoProblemaRipetuto3.ToString & "',"
                                                                                                            Query &= "'" & SIDTipoGruppoSupportoDaApplicare1.ToString & "',"
                                                                                                            Query &= "'" & SIDTipoGruppoSupportoDaApplicare2.ToString & "',"
                                                                                                            Query &= "'" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "')"

                                                                                                            Query &= " from TipiGruppoSupporto2"
                                                                                                            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                            Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"
                                                                                                            Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDaApplicare2.ToString & "'"

                                                                                                            Comando = New SqlCommand(Query, Connessione)
                                                                                                            Comando.Transaction = tran

                                                                                                            Contatore = 13
                                                                                                            Try
                                                                                                                Reader = Comando.ExecuteReader()
                                                                                                            Catch ex As Exception
                                                                                                                SwInterrompi = True
                                                                                                                StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                sp.Send(StringaErrore.ToString)
                                                                                                            End Try
                                                                                                            If SwInterrompi = False Then
                                                                                                                With Reader
                                                                                                                    If .HasRows = True Then
                                                                                                                        .Read()
                                                                                                                        ' A NULL result throws here, giving -1 with "LP:
                                                                                                                        ' 0013".
                                                                                                                        DirittoAlmenoUnoSIDTipoGruppoSupporto2Assegnabile = .GetBoolean(0)
                                                                                                                    End If

                                                                                                                    .Close()
                                                                                                                End With

                                                                                                                ' Same precedence as the level-1 test. Either the
                                                                                                                ' level-2 group is assignable by right, or the
                                                                                                                ' predefined-group right holds and the level-2 group
                                                                                                                ' equals the object's default one. A failure returns
                                                                                                                ' -227.
                                                                                                                If DirittoAlmenoUnoSIDTipoGruppoSupporto2Assegnabile Or SwDirittoAssegnaAMe And SIDTipoGruppoSupportoDaApplicare2 = SIDTipoGruppoSupportoOggetto2 Then

                                                                                                                    ' Reached with the level-2 right, or with the
                                                                                                                    ' predefined right when the ticket's level-2 type
                                                                                                                    ' equals the object's default. The level-1 test is
                                                                                                                    ' not repeated, so each level is judged on its own.
                                                                                                                    SIDOrganizzazioneRipetuto = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                                                    ' Right at group level, with all three levels
                                                                                                                    ' passed. With no matching GruppiSupporto row the
                                                                                                                    ' flag keeps False.
                                                                                                                    Query = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                                    Query &= "'" & SIDOrganizzazione.ToString & "',"
                                                                                                                    Query &= "'" & SIDTipoProblemaRipetuto1.ToString & "',"
                                                                                                                    Query &= "'" & SIDTipoProblemaRipetuto2.ToString & "',"
                                                                                                                    Query &= "'" & SIDTipoProblemaRipetuto3.ToString & "',"
                                                                                                                    Query &= "'" & SIDTipoGruppoSupportoDaApplicare1.ToString & "',"
                                                                                                                    Query &= "'" & SIDTipoGruppoSupportoDaApplicare2.ToString & "',"
                                                                                                                    Query &= "'" & SIDGruppoSupportoDaApplicare.ToString & "')"

                                                                                                                    Query &= " from GruppiSupporto"
                                                                                                                    Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                    Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"
                                                                                                                    Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDaApplicare2.ToString & "'"
                                                                                                                    Query &= "   and SIDGruppoSupporto = '" & SIDGruppoSupportoDaApplicare.ToString & "'"

                                                                                                                    Comando = New SqlCommand(Query, Connessione)
                                                                                                                    Comando.Transaction = tran

                                                                                                                    Contatore = 14
                                                                                                                    Try
                                                                                                                        Reader = Comando.ExecuteReader()
                                                                                                                    Catch ex As Exception
                                                                                                                        SwInterrompi = True
                                                                                                                        StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                        sp.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                    If SwInterrompi = False Then
                                                                                                                        With Reader
                                                                                                                            If .HasRows = True Then
                                                                                                                                .Read()
                                                                                                                                ' A NULL result throws here, giving -1 with "LP:
                                                                                                                                ' 0014".
                                                                                                                                DirittoAlmenoUnoSIDGruppoSupportoAssegnabile = .GetBoolean(0)
                                                                                                                            End If

                                                                                                                            .Close()
                                                                                                                        End With

                                                                                                                        ' Same precedence as the two tests above. Either the
                                                                                                                        ' support group is assignable by right, or the
                                                                                                                        ' predefined-group right holds and the group equals
                                                                                                                        ' the object's default group. A failure returns
                                                                                                                        ' -228.
                                                                                                                        If DirittoAlmenoUnoSIDGruppoSupportoAssegnabile Or SwDirittoAssegnaAMe And SIDGruppoSupportoDaApplicare = SIDGruppoSupportoOggetto Then

                                                                                                                            ' All three levels have passed their right tests, so
                                                                                                                            ' only membership remains to be checked.
                                                                                                                            SIDOrganizzazioneRipetuto = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                                                            ' Step 15 checks the target's membership. The query
                                                                                                                            ' starts with the organization filter alone, and the
                                                                                                                            ' Select Case below adds the filters that apply to
                                                                                                                            ' each procedure code.
                                                                                                                            Query = "select SIDOrganizzazione"
                                                                                                                            Query &= " from GruppiSupportoOperatori"
                                                                                                                            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                                                                                                            Select Case pCodice

                                                                                                                                Case TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo
                                                                                                                                    ' When the target converts to "00", no operator
                                                                                                                                    ' filter is added. The query is then limited to the
                                                                                                                                    ' organization and succeeds whenever
                                                                                                                                    ' GruppiSupportoOperatori holds any row for it.
                                                                                                                                    ' Otherwise the target must be a member of exactly
                                                                                                                                    ' the group triple the ticket keeps.
                                                                                                                                    If Not Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) = "00" Then
                                                                                                                                        ' Example: for a real target SID, the sentinel
                                                                                                                                        ' matches only if GruppiSupportoOperatori has a row
                                                                                                                                        ' with the ticket's three levels and that SID as
                                                                                                                                        ' SIDOperatoreNT. Without such a row it stays
                                                                                                                                        ' GUID_NULLO, and the call ends with -277.
                                                                                                                                        Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"
                                                                                                                                        Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDaApplicare2.ToString & "'"
                                                                                                                                        Query &= "   and SIDGruppoSupporto = '" & SIDGruppoSupportoDaApplicare.ToString & "'"
                                                                                                                                        Query &= "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato)
                                                                                                                                    End If

                                                                                                                                ' The remaining Cases build the membership filter
                                                                                                                                ' for other procedure codes. None of them matches
                                                                                                                                ' this procedure's pCodice.
                                                                                                                                Case TipoProcedura.SPChiamataAssegnaNelMioGruppo
                                                                                                                                    Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"
                                                                                                                                    Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDaApplicare2.ToString & "'"
                                                                                                                                    Query &= "   and SIDGruppoSupporto = '" & SIDGruppoSupportoDaApplicare.ToString & "'"
                                                                                                                                    Query &= "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato)

                                                                                                                                Case TipoProcedura.SPChiamataAssegnaAMe
                                                                                                                                    Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"
                                                                                                                                    Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDaApplicare2.ToString & "'"
                                                                                                                                    Query &= "   and SIDGruppoSupporto = '" & SIDGruppoSupportoDaApplicare.ToString & "'"
                                                                                                                                    Query &= "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato)
                                                                                                                                    ' For SPChiamataAssegnaAMe the same column is tested
                                                                                                                                    ' against both the target and the caller, so a row
                                                                                                                                    ' matches only when the two SIDs are the same.
                                                                                                                                    Query &= "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatorePrimaAssegnazione)

                                                                                                                                Case TipoProcedura.SPOSInserisci_OperatoreSistema
                                                                                                                                    Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"
                                                                                                                                    Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDaApplicare2.ToString & "'"
                                                                                                                                    Query &= "   and SIDGruppoSupporto = '" & SIDGruppoSupportoDaApplicare.ToString & "'"
                                                                                                                                    Query &= "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato)

                                                                                                                            End Select

                                                                                                                            Comando = New SqlCommand(Query, Connessione)
                                                                                                                            Comando.Transaction = tran

                                                                                                                            Contatore = 15
                                                                                                                            Try
                                                                                                                                Reader = Comando.ExecuteReader()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwInterrompi = True
                                                                                                                                StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                sp.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                            If SwInterrompi = False Then
                                                                                                                                With Reader
                                                                                                                                    If .HasRows = True Then
                                                                                                                                        .Read()
                                                                                                                                        SIDOrganizzazioneRipetuto = .GetGuid(0)
                                                                                                                                    End If

                                                                                                                                    .Close()
                                                                                                                                End With

                                                                                                                                ' The sentinel was reset before step 15, so it
                                                                                                                                ' matches only when the membership query returned a
                                                                                                                                ' row.
                                                                                                                                If SIDOrganizzazioneRipetuto = SIDOrganizzazione Then

                                                                                                                                    SIDOrganizzazioneRipetuto = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                                                                    Query = "select SIDOrganizzazione"
                                                                                                                                    Query &= " from GruppiSupportoOperatori"
                                                                                                                                    Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                                                                                                                    ' Only SPChiamataAssegnaNelMioGruppo adds the
                                                                                                                                    ' caller's own membership. For this procedure the
                                                                                                                                    ' query is filtered by organization alone, so -276
                                                                                                                                    ' comes only when the organization has no row in
                                                                                                                                    ' GruppiSupportoOperatori.
                                                                                                                                    If pCodice = TipoProcedura.SPChiamataAssegnaNelMioGruppo Then
                                                                                                                                        Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "'"
                                                                                                                                        Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDaApplicare2.ToString & "'"
                                                                                                                                        Query &= "   and SIDGruppoSupporto = '" & SIDGruppoSupportoDaApplicare.ToString & "'"
                                                                                                                                        Query &= "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatorePrimaAssegnazione)
                                                                                                                                    End If

                                                                                                                                    Comando = New SqlCommand(Query, Connessione)
                                                                                                                                    Comando.Transaction = tran

                                                                                                                                    Contatore = 16
                                                                                                                                    Try
                                                                                                                                        Reader = Comando.ExecuteReader()
                                                                                                                                    Catch ex As Exception
                                                                                                                                        SwInterrompi = True
                                                                                                                                        StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                        sp.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                    If SwInterrompi = False Then
                                                                                                                                        With Reader
                                                                                                                                            If .HasRows = True Then
                                                                                                                                                .Read()
                                                                                                                                                SIDOrganizzazioneRipetuto = .GetGuid(0)
                                                                                                                                            End If

                                                                                                                                            .Close()
                                                                                                                                        End With

                                                                                                                                        If SIDOrganizzazioneRipetuto = SIDOrganizzazione Then

                                                                                                                                            ' SwVaria records whether anything on the ticket
                                                                                                                                            ' would change. The three group comparisons are
                                                                                                                                            ' always equal here, because the groups to apply
                                                                                                                                            ' were copied from the ticket. The flag therefore
                                                                                                                                            ' depends on an existing assignment date or a change
                                                                                                                                            ' of assignee. When nothing changes, the call
                                                                                                                                            ' returns -93.
                                                                                                                                            SwVaria = False

                                                                                                                                            If SIDTipoGruppoSupporto1 <> SIDTipoGruppoSupportoDaApplicare1 Then
                                                                                                                                                SwVaria = True
                                                                                                                                            End If

                                                                                                                                            If SIDTipoGruppoSupporto2 <> SIDTipoGruppoSupportoDaApplicare2 Then
                                                                                                                                                SwVaria = True
                                                                                                                                            End If

                                                                                                                                            If SIDGruppoSupporto <> SIDGruppoSupportoDaApplicare Then
                                                                                                                                                SwVaria = True
                                                                                                                                            End If

                                                                                                                                            If DataAssegnazioneCorrente <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                                                                                SwVaria = True
                                                                                                                                            End If

                                                                                                                                            If Not Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnatoPrecedente) = Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) Then
                                                                                                                                                SwVaria = True
                                                                                                                                            End If

                                                                                                                                            If SwVaria = True Then

                                                                                                                                                ' UltimoProgressivoModifica advances only when
                                                                                                                                                ' logging is on, but the update below always writes
                                                                                                                                                ' it back. With logging off, the stored counter is
                                                                                                                                                ' rewritten unchanged. With logging on, a ticket at
                                                                                                                                                ' 7 is stored as 8, and every
                                                                                                                                                ' StoricoChiamateLogModifiche row of this call
                                                                                                                                                ' (header and field changes) carries 8.
                                                                                                                                                If SwAttivaLogChiamate Then
                                                                                                                                                    UltimoProgressivoModifica += 1
                                                                                                                                                End If

                                                                                                                                                ' SIDOperatoreAssegnazione and SIDOperatoreModifica
                                                                                                                                                ' receive the caller's SID. DataLavorazioneCorrente
                                                                                                                                                ' becomes null because step 18 closes the open work
                                                                                                                                                ' period.
                                                                                                                                                Query = "update StoricoChiamate"
                                                                                                                                                ' The caller becomes the assigner even when the
                                                                                                                                                ' target converts to "00" and the ticket is left
                                                                                                                                                ' unassigned.
                                                                                                                                                Query &= " set SIDOperatoreAssegnazione = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatorePrimaAssegnazione) & ","
                                                                                                                                                Query &= "   DataLavorazioneCorrente = null,"
                                                                                                                                                Select Case pCodice

                                                                                                                                                    Case TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo
                                                                                                                                                        ' The three group columns are rewritten with the
                                                                                                                                                        ' ticket's own values, so their content does not
                                                                                                                                                        ' change.
                                                                                                                                                        Query &= "   SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDaApplicare1.ToString & "',"
                                                                                                                                                        Query &= "   SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDaApplicare2.ToString & "',"
                                                                                                                                                        Query &= "   SIDGruppoSupporto = '" & SIDGruppoSupportoDaApplicare.ToString & "',"
                                                                                                                                                        ' When BinaryToString of the target gives "00", the
                                                                                                                                                        ' assignee column is set to null. Any other value is
                                                                                                                                                        ' written as the new assignee.
                                                                                                                                                        If Not Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) = "00" Then
                                                                                                                                                            Query &= "   SIDOperatoreAssegnato = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato) & ","
                                                                                                                                                        Else
                                                                                                                                                            Query &= "   SIDOperatoreAssegnato = null,"
                                                                                                                                                        End If

                                                                                                                                                    Case TipoProcedura.SPChiamataAssegnaAMe, _
                                                                                                                                                         TipoProcedura.SPChiamataAssegnaNelMioGruppo, _
                                                                                                                                                         TipoProcedura.SPOSInserisci_OperatoreSistema
                                                                                                                                                        ' The other procedure codes always write the target
                                                                                                                                                        ' as assignee, with no "00" case.
                                                                                                                                                        Query &= "   SIDOperatoreAssegnato = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato) & ","

                                                                                                                                                End Select

                                                                                                                                                ' The first-assignment pair is written only once in
                                                                                                                                                ' a ticket's life. That is when
                                                                                                                                                ' DataPrimaAssegnazione was read as DATA_DUMMY (NULL
                                                                                                                                                ' or a stored dummy) and the target does not convert
                                                                                                                                                ' to "00". The operator stored there is the caller,
                                                                                                                                                ' not the target.
                                                                                                                                                If DataPrimaAssegnazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY And Not Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) = "00" Then
                                                                                                                                                    Query &= "   DataPrimaAssegnazione = " & Funzioni_di_conversione.TimeToSQLString(DataOperazione) & ","
                                                                                                                                                    Query &= "   SIDOperatorePrimaAssegnazione = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatorePrimaAssegnazione) & ","
                                                                                                                                                End If

                                                                                                                                                ' DataAssegnazioneCorrente and DataModifica both get
                                                                                                                                                ' this call's single timestamp. The next call
                                                                                                                                                ' compares it against its own Date.Now.
                                                                                                                                                Query &= "   DataAssegnazioneCorrente = " & Funzioni_di_conversione.TimeToSQLString(DataOperazione) & ","
                                                                                                                                                Query &= "   DataModifica = " & Funzioni_di_conversione.TimeToSQLString(DataOperazione) & ","
                                                                                                                                                ' The caller is recorded as modifier, and the log
                                                                                                                                                ' header and the status log below name the same SID
                                                                                                                                                ' as author.
                                                                                                                                                Query &= "   SIDOperatoreModifica = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatorePrimaAssegnazione) & ","
                                                                                                                                                Query &= "   UltimoProgressivoModifica = " & CStr(UltimoProgressivoModifica)
                                                                                                                                                Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                Query &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                Query &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                Query &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                                Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                Comando.Transaction = tran

                                                                                                                                                Contatore = 17
                                                                                                                                                Try
                                                                                                                                                    Comando.ExecuteNonQuery()
                                                                                                                                                Catch ex As Exception
                                                                                                                                                    SwInterrompi = True
                                                                                                                                                    StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                    sp.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                                ' A failed update goes to the Else with a rollback
                                                                                                                                                ' and -1, and nothing after it runs.
                                                                                                                                                If SwInterrompi = False Then

                                                                                                                                                    ' Closing the work period requires the
                                                                                                                                                    ' organization's TicketServerLavorazione to be this
                                                                                                                                                    ' server. Otherwise the whole call rolls back with
                                                                                                                                                    ' -302, even though step 17 has already run. Both
                                                                                                                                                    ' sides are trimmed and upper-cased, so case and
                                                                                                                                                    ' padding do not matter.
                                                                                                                                                    If ServerLavorazione.Trim.ToUpper = NomeServer.Trim.ToUpper Then

                                                                                                                                                        ' Ends the work period identified by
                                                                                                                                                        ' UltimoProgressivoLavorazione as read at step 6.
                                                                                                                                                        ' When no row with that number exists, the update
                                                                                                                                                        ' touches nothing and the call continues.
                                                                                                                                                        Query = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                                                        Query &= "   set DataFineLavorazione = " & Funzioni_di_conversione.TimeToSQLString(DataOperazione)
                                                                                                                                                        Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                        Query &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                        Query &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                        Query &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                        ' Only the period numbered by
                                                                                                                                                        ' UltimoProgressivoLavorazione is closed. No other
                                                                                                                                                        ' period of the ticket is touched.
                                                                                                                                                        Query &= "   and ProgressivoLavorazione = " & UltimoProgressivoLavorazione.ToString

                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                        Contatore = 18
                                                                                                                                                        Try
                                                                                                                                                            ' The update runs only when the ticket had a work
                                                                                                                                                            ' date. The server test above applies either way, so
                                                                                                                                                            ' a ticket without an open period is still refused
                                                                                                                                                            ' with -302 when TicketServerLavorazione names
                                                                                                                                                            ' another server.
                                                                                                                                                            If DataLavorazioneCorrente <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then Comando.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwInterrompi = True
                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                        If SwInterrompi = False Then

                                                                                                                                                            ' The work-log row is written only when the text,
                                                                                                                                                            ' once trimmed, is not empty. An empty text leaves
                                                                                                                                                            ' SwInterrompi untouched, so the logging and
                                                                                                                                                            ' notification still run.
                                                                                                                                                            If Not TestoWorkinfo.IsNull AndAlso Not TestoWorkinfo.ToString.Trim = "" Then
                                                                                                                                                                ' Step 19 stores the text as a new work-log row,
                                                                                                                                                                ' stamped with DataOperazione, authored by the
                                                                                                                                                                ' caller and carrying SwPublic.
                                                                                                                                                                Query = "insert into StoricoChiamateWorkLog"
                                                                                                                                                                Query &= " (SIDOrganizzazione,"
                                                                                                                                                                Query &= " SIDTipoChiamata,"
                                                                                                                                                                Query &= " AnnoRiferimento,"
                                                                                                                                                                Query &= " NumeroChiamata,"
                                                                                                                                                                Query &= " DataCreazione,"
                                                                                                                                                                Query &= " SIDUnico,"
                                                                                                                                                                Query &= " TestoWorkInfo,"
                                                                                                                                                                Query &= " SwPublic,"
                                                                                                                                                                Query &= " SIDOperatoreCreazione)"
                                                                                                                                                                Query &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                Query &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                Query &= AnnoRiferimento.ToString & ","
                                                                                                                                                                Query &= NumeroChiamata.ToString & ","
                                                                                                                                                                ' DataCreazione of the work-log row gets the same
                                                                                                                                                                ' timestamp that step 17 wrote as DataModifica.
                                                                                                                                                                Query &= Funzioni_di_conversione.TimeToSQLString(DataOperazione) & ","
                                                                                                                                                                ' Each work-log row gets a new GUID as SIDUnico.
                                                                                                                                                                Query &= "'" & System.Guid.NewGuid.ToString & "',"
                                                                                                                                                                ' The placeholder keeps the free text out of the SQL
                                                                                                                                                                ' string; the value is attached as a parameter once
                                                                                                                                                                ' the command is built.
                                                                                                                                                                Query &= "@TestoWorkInfo,"
                                                                                                                                                                ' ToSqlByte turns the flag into the 0 or 1 written
                                                                                                                                                                ' to the SwPublic column.
                                                                                                                                                                Query &= SwPublic.ToSqlByte.ToString & ","
                                                                                                                                                                Query &= Funzioni_di_conversione.BinaryToSQLString(SIDOperatorePrimaAssegnazione) & ")"

                                                                                                                                                                Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                Comando.Transaction = tran
                                                                                                                                                                ' The text goes in as a parameter of size -1, i.e.
                                                                                                                                                                ' nvarchar(max), matching the MaxSize -1 facet on
                                                                                                                                                                ' TestoWorkinfo.
                                                                                                                                                                Comando.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString

                                                                                                                                                                Contatore = 19
                                                                                                                                                                Try
                                                                                                                                                                    Comando.ExecuteNonQuery()
                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                    SwInterrompi = True
                                                                                                                                                                    StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                    sp.Send(StringaErrore.ToString)
                                                                                                                                                                End Try
                                                                                                                                                            End If

                                                                                                                                                            ' Reached after the work-log insert succeeded or was
                                                                                                                                                            ' skipped. After a failed insert, the flag skips
                                                                                                                                                            ' both the logging and the notification, and the
                                                                                                                                                            ' transaction is rolled back further down.
                                                                                                                                                            If SwInterrompi = False Then

                                                                                                                                                                ' With logging off, this whole block is skipped.
                                                                                                                                                                ' UltimoProgressivoModifica was not advanced, and no
                                                                                                                                                                ' status or change-log rows are written.
                                                                                                                                                                If SwAttivaLogChiamate Then

                                                                                                                                                                    ' Logging may write only on the organization's
                                                                                                                                                                    ' TicketServerModifica. Both names are trimmed and
                                                                                                                                                                    ' upper-cased, so "srv1 " and "SRV1" count as equal.
                                                                                                                                                                    If ServerModifica.Trim.ToUpper = NomeServer.Trim.ToUpper Then

                                                                                                                                                                        ' This read runs inside the same transaction after
                                                                                                                                                                        ' step 17, so it sees the status as it stands after
                                                                                                                                                                        ' this call's own update. Comparing it with
                                                                                                                                                                        ' StatoChiamata from step 6 decides whether the
                                                                                                                                                                        ' status log and the status field change are
                                                                                                                                                                        ' written.
                                                                                                                                                                        StatusChiamataCorrente = AAA_Funzioni_Visual_Basic_con_transazione.Tran_LeggiStatoChiamata(Connessione, tran, CType(SIDOrganizzazione, Guid), CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer))

                                                                                                                                                                        ' Example: a ticket read as APERTA_ASSEGNATA that
                                                                                                                                                                        ' FNTicketStatus reports as another value after the
                                                                                                                                                                        ' update gets a status-log row and a status field
                                                                                                                                                                        ' change. When both reads agree, steps 20, 21 and 23
                                                                                                                                                                        ' are skipped.
                                                                                                                                                                        If Not StatoChiamata = StatusChiamataCorrente Then

                                                                                                                                                                            Query = "update StoricoChiamate"

                                                                                                                                                                            ' Numbering of the status and assignment log. When
                                                                                                                                                                            ' UltimoProgressivoLogStatoEAssegnazioni was read as
                                                                                                                                                                            ' 4, the ticket is set to 5 and step 21 inserts the
                                                                                                                                                                            ' log row with Progressivo 5. Both happen only when
                                                                                                                                                                            ' the status read back after the update differs from
                                                                                                                                                                            ' the status read at step 6.
                                                                                                                                                                            Query &= " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString

                                                                                                                                                                            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                                            Query &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                                            Query &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                                            Query &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                                                            Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                            Comando.Transaction = tran

                                                                                                                                                                            Contatore = 20
                                                                                                                                                                            Try
                                                                                                                                                                                Comando.ExecuteNonQuery()
                                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                                SwInterrompi = True
                                                                                                                                                                                StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                sp.Send(StringaErrore.ToString)
                                                                                                                                                                            End Try
                                                                                                                                                                            If SwInterrompi = False Then

                                                                                                                                                                                Query = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                                                                Query &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                                                                Query &= "   StatoChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
                                                                                                                                                                                ' The assignee is logged as the target, or as null
                                                                                                                                                                                ' when it converts to "00". This matches what step
                                                                                                                                                                                ' 17 wrote to the ticket.
                                                                                                                                                                                Query &= "   SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                                                                Query &= "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                                Query &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                Query &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                Query &= AnnoRiferimento.ToString & ","
                                                                                                                                                                                Query &= NumeroChiamata.ToString & ","
                                                                                                                                                                                ' Progressivo repeats the value that step 20 has
                                                                                                                                                                                ' just written to the ticket, so the ticket's
                                                                                                                                                                                ' counter always names its newest status-log row.
                                                                                                                                                                                Query &= (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString & ","
                                                                                                                                                                                ' The status column is computed again by
                                                                                                                                                                                ' FNTicketStatus inside the insert, on the updated
                                                                                                                                                                                ' row. StatusChiamataCorrente is not used here.
                                                                                                                                                                                Query &= "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                Query &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                Query &= AnnoRiferimento.ToString & ","
                                                                                                                                                                                Query &= NumeroChiamata.ToString & "),"
                                                                                                                                                                                ' The logged groups are the ones applied, which
                                                                                                                                                                                ' equal the ticket's own groups.
                                                                                                                                                                                Query &= "'" & SIDTipoGruppoSupportoDaApplicare1.ToString & "',"
                                                                                                                                                                                Query &= "'" & SIDTipoGruppoSupportoDaApplicare2.ToString & "',"
                                                                                                                                                                                Query &= "'" & SIDGruppoSupportoDaApplicare.ToString & "',"
                                                                                                                                                                                If Not Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) = "00" Then
                                                                                                                                                                                    Query &= Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato) & ","
                                                                                                                                                                                Else
                                                                                                                                                                                    Query &= "null,"
                                                                                                                                                                                End If
                                                                                                                                                                                Query &= Funzioni_di_conversione.TimeToSQLString(DataOperazione) & ","
                                                                                                                                                                                ' The caller's SID is the author of the status-log
                                                                                                                                                                                ' row.
                                                                                                                                                                                Query &= Funzioni_di_conversione.BinaryToSQLString(SIDOperatorePrimaAssegnazione) & ")"

                                                                                                                                                                                Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                Comando.Transaction = tran

                                                                                                                                                                                Contatore = 21
                                                                                                                                                                                Try
                                                                                                                                                                                    Comando.ExecuteNonQuery()
                                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                                    SwInterrompi = True
                                                                                                                                                                                    ' Every logging step sets Ritorno itself. The
                                                                                                                                                                                    ' rollback that follows the logging block leaves
                                                                                                                                                                                    ' Ritorno as it is.
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                    sp.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try

                                                                                                                                                                            Else

                                                                                                                                                                                ' Step 20 failed. SwInterrompi is already True, so
                                                                                                                                                                                ' the rollback after the logging block happens with
                                                                                                                                                                                ' this -1.
                                                                                                                                                                                Ritorno = -1

                                                                                                                                                                            End If

                                                                                                                                                                        End If

                                                                                                                                                                        ' Reached after the status branch succeeded or was
                                                                                                                                                                        ' skipped. A failed step 20 or 21 skips the rest of
                                                                                                                                                                        ' the logging.
                                                                                                                                                                        If SwInterrompi = False Then
                                                                                                                                                                            ' The header row of this modification. Every
                                                                                                                                                                            ' field-change row written below uses the same
                                                                                                                                                                            ' ProgressivoModifica.
                                                                                                                                                                            Query = "insert into StoricoChiamateLogModifiche"
                                                                                                                                                                            Query &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                                                            Query &= "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                            Query &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                            Query &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                            Query &= AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                                                                            Query &= CStr(UltimoProgressivoModifica) & ","
                                                                                                                                                                            Query &= Funzioni_di_conversione.TimeToSQLString(DataOperazione) & ","
                                                                                                                                                                            Query &= Funzioni_di_conversione.BinaryToSQLString(SIDOperatorePrimaAssegnazione) & ")"

                                                                                                                                                                            Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                            Comando.Transaction = tran

                                                                                                                                                                            Contatore = 22
                                                                                                                                                                            Try
                                                                                                                                                                                Comando.ExecuteNonQuery()
                                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                                SwInterrompi = True
                                                                                                                                                                                Ritorno = -1
                                                                                                                                                                                StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                sp.Send(StringaErrore.ToString)
                                                                                                                                                                            End Try

                                                                                                                                                                            If SwInterrompi = False Then

                                                                                                                                                                                If SwInterrompi = False Then
                                                                                                                                                                                    ' The comparison is the same as in the status-log
                                                                                                                                                                                    ' branch. On success, a status-log row and this
                                                                                                                                                                                    ' status field change are therefore written
                                                                                                                                                                                    ' together.
                                                                                                                                                                                    If StatoChiamata <> StatusChiamataCorrente Then

                                                                                                                                                                                        ' The old and new status are logged as the byte
                                                                                                                                                                                        ' values of the enum.
                                                                                                                                                                                        Query = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CType(1, CodiceCampoModificatoInChiamata), CByte(StatoChiamata).ToString, CByte(StatusChiamataCorrente).ToString)

                                                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                                                        Contatore = 23
                                                                                                                                                                                        Try
                                                                                                                                                                                            ' Each field change is an insert that
                                                                                                                                                                                            ' FunzioniLogModifiche builds from the ticket key,
                                                                                                                                                                                            ' UltimoProgressivoModifica, a field code, and the
                                                                                                                                                                                            ' old and new values.
                                                                                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            SwInterrompi = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwInterrompi = False Then
                                                                                                                                                                                    ' On a first assignment, the date is logged as going
                                                                                                                                                                                    ' from DATA_DUMMY to this call's timestamp.
                                                                                                                                                                                    If DataPrimaAssegnazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY And Not Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) = "00" Then

                                                                                                                                                                                        ' The old value passed is DATA_DUMMY as a DateTime,
                                                                                                                                                                                        ' because this branch runs only when the stored date
                                                                                                                                                                                        ' was read as DATA_DUMMY.
                                                                                                                                                                                        Query = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataPrimaAssegnazione, CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime), DataOperazione)

                                                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                                                        Contatore = 24
                                                                                                                                                                                        Try
                                                                                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            SwInterrompi = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwInterrompi = False Then
                                                                                                                                                                                    ' The condition is the same as for the
                                                                                                                                                                                    ' first-assignment columns of step 17. Both
                                                                                                                                                                                    ' first-assignment logs are therefore written
                                                                                                                                                                                    ' exactly when those columns were set.
                                                                                                                                                                                    If DataPrimaAssegnazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY And Not Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) = "00" Then

                                                                                                                                                                                        ' On a first assignment, the first assigner is
                                                                                                                                                                                        ' logged as going from the stored value to the
                                                                                                                                                                                        ' caller's SID.
                                                                                                                                                                                        Query = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatorePrimaAssegnazione, SIDOperatorePrimaAssegnazioneNuovo, SIDOperatorePrimaAssegnazione)

                                                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                                                        Contatore = 25
                                                                                                                                                                                        Try
                                                                                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            SwInterrompi = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwInterrompi = False Then
                                                                                                                                                                                    ' Logged whenever the stored assignment date differs
                                                                                                                                                                                    ' from this call's timestamp, including DATA_DUMMY
                                                                                                                                                                                    ' for a NULL column.
                                                                                                                                                                                    If DataAssegnazioneCorrente <> DataOperazione Then

                                                                                                                                                                                        Query = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataAssegnazioneCorrente, CType(DataAssegnazioneCorrente, DateTime), DataOperazione)

                                                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                                                        Contatore = 26
                                                                                                                                                                                        Try
                                                                                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            SwInterrompi = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwInterrompi = False Then
                                                                                                                                                                                    ' An open work date is logged as cleared, with
                                                                                                                                                                                    ' DATA_DUMMY as the new value, matching the null
                                                                                                                                                                                    ' written at step 17.
                                                                                                                                                                                    If DataLavorazioneCorrente <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then

                                                                                                                                                                                        Query = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, CType(DataLavorazioneCorrente, DateTime), CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime))

                                                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                                                        Contatore = 27
                                                                                                                                                                                        Try
                                                                                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            SwInterrompi = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwInterrompi = False Then
                                                                                                                                                                                    ' These three group logs fire only when a group
                                                                                                                                                                                    ' differs. Because the groups were copied from the
                                                                                                                                                                                    ' ticket, that never happens in this procedure.
                                                                                                                                                                                    If SIDTipoGruppoSupporto1 <> SIDTipoGruppoSupportoDaApplicare1 Then

                                                                                                                                                                                        Query = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoGruppoSupporto1, SIDTipoGruppoSupporto1.ToString, SIDTipoGruppoSupportoDaApplicare1.ToString)

                                                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                                                        Contatore = 28
                                                                                                                                                                                        Try
                                                                                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            SwInterrompi = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwInterrompi = False Then
                                                                                                                                                                                    If SIDTipoGruppoSupporto2 <> SIDTipoGruppoSupportoDaApplicare2 Then

                                                                                                                                                                                        Query = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoGruppoSupporto2, SIDTipoGruppoSupporto2.ToString, SIDTipoGruppoSupportoDaApplicare2.ToString)

                                                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                                                        Contatore = 29
                                                                                                                                                                                        Try
                                                                                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            SwInterrompi = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwInterrompi = False Then
                                                                                                                                                                                    If SIDGruppoSupporto <> SIDGruppoSupportoDaApplicare Then

                                                                                                                                                                                        Query = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDGruppoSupporto, SIDGruppoSupporto.ToString, SIDGruppoSupportoDaApplicare.ToString)

                                                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                                                        Contatore = 30
                                                                                                                                                                                        Try
                                                                                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            SwInterrompi = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwInterrompi = False Then
                                                                                                                                                                                    ' Logged when the assignee changes, from the
                                                                                                                                                                                    ' previous SID to the target as passed.
                                                                                                                                                                                    If Not Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnatoPrecedente) = Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) Then

                                                                                                                                                                                        ' The old value is the previous assignee and the new
                                                                                                                                                                                        ' one is the target as passed. A NULL target appears
                                                                                                                                                                                        ' here as the empty binary set at the start.
                                                                                                                                                                                        Query = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CType(28, CodiceCampoModificatoInChiamata), SIDOperatoreAssegnatoPrecedente, SIDOperatoreAssegnato)

                                                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                                                        Contatore = 31
                                                                                                                                                                                        Try
                                                                                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            SwInterrompi = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwInterrompi = False Then
                                                                                                                                                                                    ' Logged when the stored assigner differs from the
                                                                                                                                                                                    ' caller.
                                                                                                                                                                                    If Not Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnazione) = Funzioni_di_conversione.BinaryToString(SIDOperatorePrimaAssegnazione) Then

                                                                                                                                                                                        ' The old value is the stored assigner, which may be
                                                                                                                                                                                        ' Nothing; the new one is the caller's SID.
                                                                                                                                                                                        Query = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatoreAssegnazione, SIDOperatoreAssegnazione, SIDOperatorePrimaAssegnazione)

                                                                                                                                                                                        Comando = New SqlCommand(Query, Connessione)
                                                                                                                                                                                        Comando.Transaction = tran

                                                                                                                                                                                        Contatore = 32
                                                                                                                                                                                        Try
                                                                                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                                            SwInterrompi = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & pCodice.ToString() & " - " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
                                                                                                                                                                                            sp.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                            End If
                                                                                                                                                                        End If

                                                                                                                                                                    Else

                                                                                                                                                                        ' Logging is on, but the organization's
                                                                                                                                                                        ' TicketServerModifica is not this server. Nothing
                                                                                                                                                                        ' is logged. Setting SwInterrompi makes the code
                                                                                                                                                                        ' after this block roll back every change of this
                                                                                                                                                                        ' call, including the update of step 17, with -94.
                                                                                                                                                                        SwInterrompi = True
                                                                                                                                                                        Ritorno = -94

                                                                                                                                                                    End If

                                                                                                                                                                End If

                                                                                                                                                                ' Reached when logging succeeded or was off. A
                                                                                                                                                                ' logging failure or the -94 case has set
                                                                                                                                                                ' SwInterrompi and goes to the rollback instead.
                                                                                                                                                                If SwInterrompi = False Then

                                                                                                                                                                    ' The notification object gets the same connection
                                                                                                                                                                    ' and transaction. Whatever it writes is committed
                                                                                                                                                                    ' or rolled back together with the ticket changes.
                                                                                                                                                                    OggettoNotifica = New OggettoMail(Connessione, tran, SIDOrganizzazione)

                                                                                                                                                                    ' Every value passed here was read before the
                                                                                                                                                                    ' update. That means the previous status, the
                                                                                                                                                                    ' previous DataAssegnazioneCorrente (DATA_DUMMY when
                                                                                                                                                                    ' it was NULL) and the nicknames of the previous
                                                                                                                                                                    ' assigner and previous assignee. None of them is
                                                                                                                                                                    ' the new target.
                                                                                                                                                                    If OggettoNotifica.InviaMessaggi_TicketAssegnazioneAOperatore(SIDTipoChiamata, _
                                                                                                                                                                                                                                  AnnoRiferimento, _
                                                                                                                                                                                                                                  NumeroChiamata, _
                                                                                                                                                                                                                                  StatoChiamata, _
                                                                                                                                                                                                                                  CType(DataAssegnazioneCorrente, DateTime), _
                                                                                                                                                                                                                                  NickOperatoreAssegnazione, _
                                                                                                                                                                                                                                  NickOperatoreAssegnato, _
                                                                                                                                                                                                                                  TestoWorkinfo, _
                                                                                                                                                                                                                                  SwPublic) Then
                                                                                                                                                                        ' The notification result only chooses between 2 and
                                                                                                                                                                        ' 20. The commit that follows runs in both cases, so
                                                                                                                                                                        ' a failed notification never undoes the hand-over.
                                                                                                                                                                        Ritorno = 2
                                                                                                                                                                    Else
                                                                                                                                                                        ' 20 reports a committed hand-over whose
                                                                                                                                                                        ' notification call returned False.
                                                                                                                                                                        Ritorno = 20
                                                                                                                                                                    End If

                                                                                                                                                                    ' This is the only Commit; every other exit from the
                                                                                                                                                                    ' chain of checks ends in a rollback.
                                                                                                                                                                    tran.Commit()
                                                                                                                                                                Else
                                                                                                                                                                    ' Reached after a failed logging step or the -94
                                                                                                                                                                    ' case. Ritorno was already set where the failure
                                                                                                                                                                    ' happened.
                                                                                                                                                                    tran.Rollback()
                                                                                                                                                                End If

                                                                                                                                                            Else
                                                                                                                                                                ' The work-log insert of step 19 failed. Its message
                                                                                                                                                                ' has been sent and is in StringaErrore. The
                                                                                                                                                                ' rollback undoes the ticket update of step 17 and
                                                                                                                                                                ' any work-period close of step 18, so the ticket
                                                                                                                                                                ' keeps its previous assignee.
                                                                                                                                                                tran.Rollback()

                                                                                                                                                                Ritorno = -1
                                                                                                                                                            End If

                                                                                                                                                        Else
                                                                                                                                                            ' The work-period update of step 18 failed. Rolling
                                                                                                                                                            ' back also reverts the ticket update of step 17,
                                                                                                                                                            ' which had already run in this transaction.
                                                                                                                                                            tran.Rollback()

                                                                                                                                                            Ritorno = -1
                                                                                                                                                        End If

                                                                                                                                                    Else
                                                                                                                                                        ' No work log, change log or notification is
                                                                                                                                                        ' produced on this path, and the update of step 17
                                                                                                                                                        ' is undone.
                                                                                                                                                        tran.Rollback()

                                                                                                                                                        Ritorno = -302
                                                                                                                                                    End If

                                                                                                                                                Else
                                                                                                                                                    ' The update of step 17 failed, so the ticket row
                                                                                                                                                    ' was not changed. The error text from that step is
                                                                                                                                                    ' in StringaErrore.
                                                                                                                                                    tran.Rollback()

                                                                                                                                                    Ritorno = -1
                                                                                                                                                End If

                                                                                                                                            Else
                                                                                                                                                ' Reached when nothing would change: there is no
                                                                                                                                                ' current assignment date, and the target converts
                                                                                                                                                ' to the same string as the previous assignee. No
                                                                                                                                                ' row has been written, so the rollback only ends
                                                                                                                                                ' the transaction.
                                                                                                                                                tran.Rollback()

                                                                                                                                                Ritorno = -93
                                                                                                                                            End If

                                                                                                                                        Else
                                                                                                                                            tran.Rollback()

                                                                                                                                            Ritorno = -276
                                                                                                                                        End If

                                                                                                                                    Else
                                                                                                                                        ' The query of step 16 could not run. The target had
                                                                                                                                        ' already passed the membership check of step 15.
                                                                                                                                        tran.Rollback()

                                                                                                                                        Ritorno = -1
                                                                                                                                    End If

                                                                                                                                Else
                                                                                                                                    tran.Rollback()

                                                                                                                                    ' For this procedure the Case Else applies, so a
                                                                                                                                    ' target outside the group returns -277.
                                                                                                                                    Select Case pCodice
                                                                                                                                        Case TipoProcedura.SPChiamataAssegnaAMe
                                                                                                                                            If Not Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) = Funzioni_di_conversione.BinaryToString(SIDOperatorePrimaAssegnazione) Then
                                                                                                                                                Ritorno = -101
                                                                                                                                            Else
                                                                                                                                                Ritorno = -277
                                                                                                                                            End If
                                                                                                                                        Case Else
                                                                                                                                            Ritorno = -277
                                                                                                                                    End Select

                                                                                                                                End If

                                                                                                                            Else
                                                                                                                                ' The membership query of step 15 could not run,
                                                                                                                                ' after every group and right test had passed.
                                                                                                                                tran.Rollback()

                                                                                                                                Ritorno = -1
                                                                                                                            End If

                                                                                                                        Else
                                                                                                                            tran.Rollback()

                                                                                                                            Ritorno = -228
                                                                                                                        End If

                                                                                                                    Else
                                                                                                                        ' The group-level right query of step 14 could not
                                                                                                                        ' run. The error text from that step is in
                                                                                                                        ' StringaErrore.
                                                                                                                        tran.Rollback()

                                                                                                                        Ritorno = -1
                                                                                                                    End If

                                                                                                                Else
                                                                                                                    tran.Rollback()

                                                                                                                    Ritorno = -227
                                                                                                                End If

                                                                                                            Else
                                                                                                                ' The level-2 right query of step 13 could not run.
                                                                                                                ' The error text from that step is in StringaErrore.
                                                                                                                tran.Rollback()

                                                                                                                Ritorno = -1
                                                                                                            End If

                                                                                                        Else
                                                                                                            tran.Rollback()

                                                                                                            Ritorno = -226
                                                                                                        End If

                                                                                                    Else
                                                                                                        ' The level-1 right query of step 12 could not run.
                                                                                                        ' The error text from that step is in StringaErrore.
                                                                                                        tran.Rollback()

                                                                                                        Ritorno = -1
                                                                                                    End If

                                                                                                Else
                                                                                                    ' The predefined-group authorization query of step
                                                                                                    ' 11 could not run, so none of the three right tests
                                                                                                    ' was reached.
                                                                                                    tran.Rollback()

                                                                                                    Ritorno = -1
                                                                                                End If

                                                                                            Else
                                                                                                tran.Rollback()

                                                                                                Ritorno = -51
                                                                                            End If

                                                                                        Else
                                                                                            ' The GruppiSupporto lookup of step 10 could not
                                                                                            ' run. The error text from that step is in
                                                                                            ' StringaErrore.
                                                                                            tran.Rollback()

                                                                                            Ritorno = -1
                                                                                        End If

                                                                                    Else
                                                                                        tran.Rollback()

                                                                                        Ritorno = -188
                                                                                    End If

                                                                                Else
                                                                                    ' The TipiGruppoSupporto2 lookup of step 9 could not
                                                                                    ' run. The error text from that step is in
                                                                                    ' StringaErrore.
                                                                                    tran.Rollback()

                                                                                    Ritorno = -1
                                                                                End If

                                                                            Else
                                                                                tran.Rollback()

                                                                                Ritorno = -187
                                                                            End If

                                                                        Else
                                                                            ' The TipiGruppoSupporto1 lookup of step 8 could not
                                                                            ' run. The error text from that step is in
                                                                            ' StringaErrore.
                                                                            tran.Rollback()

                                                                            Ritorno = -1
                                                                        End If

                                                                    Else

                                                                        tran.Rollback()

                                                                        Ritorno = -95

                                                                    End If

                                                                Else
                                                                    ' Reached when the stored DataModifica is later than
                                                                    ' this call's timestamp: a ticket last modified at
                                                                    ' 10:15:00 cannot be handed over by a call stamped
                                                                    ' 10:14:59. Because the test is >=, an equal value
                                                                    ' passes.
                                                                    tran.Rollback()

                                                                    Ritorno = -96
                                                                End If

                                                            Else
                                                                ' The object-group query of step 7 could not run, so
                                                                ' the ownership test was never made.
                                                                tran.Rollback()

                                                                Ritorno = -1
                                                            End If

                                                        Else
                                                            tran.Rollback()

                                                            Ritorno = -363

                                                        End If

                                                    Else
                                                        tran.Rollback()

                                                        Ritorno = -86

                                                    End If

                                                Else

                                                    ' The ticket read of step 6 could not run. The error
                                                    ' text from that step is in StringaErrore.
                                                    tran.Rollback()

                                                    Ritorno = -1
                                                End If

                                            Else

                                                tran.Rollback()

                                                Ritorno = -6
                                            End If

                                        Else
                                            tran.Rollback()

                                            Ritorno = -5
                                        End If

                                    Else
                                        ' The organization read of step 5 could not run. The error
                                        ' text from that step is in StringaErrore.
                                        tran.Rollback()

                                        Ritorno = -1
                                    End If

                                Else
                                    tran.Rollback()

                                    Ritorno = -4

                                End If

                            Else
                                ' The Configurazione read of step 4 could not run. The error text
                                ' from that step is in StringaErrore.
                                tran.Rollback()

                                Ritorno = -1
                            End If

                        Else
                            ' Only Ritorno reports this refusal. On this path no text is assigned
                            ' to StringaErrore or sent through the pipe.
                            tran.Rollback()

                            Ritorno = -3
                        End If

                    Else
                        ' The LX001 call of step 3 failed, and its error text is in StringaErrore.
                        tran.Rollback()

                        Ritorno = -1
                    End If

                Else
                    ' Building the LX001 command at step 2 failed.
                    tran.Rollback()

                    Ritorno = -1

                End If

            Else
                ' The identity query of step 1 failed, so no caller SID and no server name were
                ' read.
                tran.Rollback()

                Ritorno = -1

            End If


        Catch ex As Exception
            ' Errors outside the per-step Try blocks end here, such as casts and NULL reads. "LP:"
            ' and the last Contatore show which step had been reached: a 17 turns into "0017"
            ' through Right("0000" & "17", 4).
            StringaErrore = "[" & pCodice.ToString() & " - 0000 - LP: " & Right("0000" & Contatore.ToString(), 4) & "] - " & ex.Message
            ' The message is sent before the rollback. Messages sent through the pipe are not part
            ' of the transaction, so the client still receives it.
            sp.Send(StringaErrore.ToString)

            ' tran is still Nothing when the failure happened before BeginTransaction, so there is
            ' nothing to roll back.
            If Not Reader Is Nothing AndAlso Not Reader.IsClosed Then
                ' The reader is closed first because the transaction cannot be rolled back while a
                ' reader is open on the connection.
                Reader.Close()
            End If
            If Not tran Is Nothing Then
                tran.Rollback()
            End If

            ' Any exception caught here returns -1, replacing any Ritorno an inner step had set.
            Ritorno = -1

        Finally
            ' Runs on every exit, including the early probe return, which never created a
            ' connection and so skips Dispose.
            If Not Connessione Is Nothing Then Connessione.Dispose()
        End Try

    End Sub

End Class
