' Cancels one ticket in StoricoChiamate as a SQL CLR stored procedure, for the login whose SID is
' assigned to that ticket, and reports the outcome only through Ritorno. Control runs down one
' nested chain of guards on a single context connection and transaction. The chain checks server
' and login, an LX001 result and the Configurazione flag, then loads organization, ticket,
' dependency links, supplier and contract, and tests permission, time window, DataModifica order
' and operator. Any step may set the shared SwErrore latch, and each refusal or failure rolls back
' in its matching Else with its own code. Success stamps the ticket, updates contract, work
' period, note and logs, prepares mail and commits.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Cancels one ticket that the calling login opened, identified by organization, ticket type,
    ''' year and number. Every read and write runs in one transaction on the context connection. Any
    ''' refusal rolls all of it back and reports the reason only through Ritorno.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()>
    Public Shared Sub SPChiamataMiaAnnulla(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, _
                                           ByVal SwTestaDirittiEsecuzione As SqlBoolean, ByVal SIDOrganizzazione As SqlGuid, _
                                           ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, _
                                           ByVal NumeroChiamata As SqlInt32, ByVal SwIgnoraScadenzaTempo As SqlBoolean, _
                                           <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, ByVal SwPublic As SqlBoolean)
        'Variabili locali
        Dim AttivaLogChiamate As Boolean
        ' Number of minutes after DataApertura during which a ticket with no supplier can still be
        ' cancelled. It is filled from the Organizzazioni row together with the organization-level
        ' permission flag, and it is consulted only when SIDFornitoreSupporto is GUID_NULLO. For
        ' tickets with a supplier, the contract's MinutiPerAnnullamentoChiamataUtente is used
        ' instead.
        Dim MinutiSenzaFornitoreEContratto As Short
        ' Opening time of the ticket, and the start of both cancellation windows. It is read with
        ' GetDateTime and no fallback. A NULL in that column throws outside any inner Try and ends
        ' the call in the outer handler with -1.
        Dim DataApertura As Date
        ' Stored last-modification time of the ticket. The cancellation goes ahead only when this
        ' value is strictly earlier than DataOraAnnullamento. The update then overwrites it with
        ' that same instant, so a second cancellation attempt in the same instant would be
        ' refused.
        Dim DataModifica As Date
        ' Contract key of the ticket. It selects the Contratti row for the permission, minutes and
        ' used-ticket count, and it is part of the WHERE clause of the used-ticket update.
        Dim SIDContratto As Guid
        ' Supplier of the ticket. When it equals GUID_NULLO the method switches to the no-supplier
        ' rules. The Fornitori and Contratti rows become optional, the organization flag and
        ' minutes replace the contract ones, and a permission refusal reports -349 instead of
        ' -350.
        Dim SIDFornitoreSupporto As Guid
        ' SIDGruppoSupporto and the two group-type ids are not tested anywhere. They are only
        ' carried from the ticket row into the state-log row, so that row records the group
        ' assignment as it stood at cancellation.
        Dim SIDGruppoSupporto As Guid
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim SIDTipoGruppoSupporto2 As Guid
        ' Error latch shared by every step. A caught exception sets it, and nothing ever resets it
        ' to False. Each later If Not SwErrore therefore skips all remaining work, and the Else
        ' paired with that If performs the rollback.
        Dim SwErrore As Boolean
        ' Single transaction for every read and write of the call. It stays Nothing until
        ' BeginTransaction succeeds. Every command below is attached to it, and a single Rollback
        ' on it undoes whatever the call had already changed.
        Dim Transazione As SqlClient.SqlTransaction
        ' Organization-level permission for tickets without supplier and contract. It starts False
        ' and is set only from the Organizzazioni row. A missing row is refused with -5 before
        ' this flag could matter.
        Dim ConsentiAnnullamentoSenzaFornitoreEContratto As Boolean = False
        ' Identifies this procedure in two ways. Its name is the prefix of every error message,
        ' and its numeric enum value is sent to LX001 as the third input.
        Dim NomeSP As TipoProcedura = TipoProcedura.SPChiamataMiaAnnulla
        Dim Comando As SqlClient.SqlCommand = Nothing
        Dim CNSQL As SqlClient.SqlConnection
        ' Contract-level permission to cancel. A ticket without a supplier that has no Contratti
        ' row keeps this at False. The permission test does not consult it in that case, because
        ' the organization flag decides instead.
        Dim ConsentiAnnullamentoChiamate As Boolean = False
        ' Cancellation instant, captured once before any database work. The two time-window tests
        ' are the exception: they compare against Now, which is read again at the moment each test
        ' runs.
        Dim DataOraAnnullamento As Date
        ' DataAnnullamento, DataAssegnazioneCorrente, DataChiusura and DataSospensione start at
        ' DATA_DUMMY, the same value the ticket read substitutes for NULL. Before the ticket row
        ' is read they already look "not set", but the found-row test stops any path on which the
        ' row was not read.
        Dim DataAnnullamento As SqlDateTime = DATA_DUMMY
        Dim DataAssegnazioneCorrente As SqlDateTime = DATA_DUMMY
        Dim DataChiusura As SqlDateTime = DATA_DUMMY
        Dim DataSospensione As SqlDateTime = DATA_DUMMY
        ' Home server of the organization, trimmed and uppercased when it is read. The empty
        ' initial value is replaced whenever the Organizzazioni row exists, and that row must
        ' exist before the server test is reached.
        Dim HomeServer As String = ""
        ' Column cursor shared by the positional reads of the Organizzazioni, StoricoChiamate,
        ' Fornitori and Contratti lookups. It is set to 0 before each row is read, so a value left
        ' by an earlier reader never shifts the columns of the next one.
        Dim ProgressivoUtente As Integer = 0
        ' Parametro1 to Parametro4 are the four LX001 parameters. Only Parametro4, the output, is
        ' read back after the call.
        Dim Parametro1 As SqlClient.SqlParameter
        Dim Parametro2 As SqlClient.SqlParameter
        Dim Parametro3 As SqlClient.SqlParameter
        ' Starts True, so only a Configurazione row whose flag is explicitly off lets the method
        ' go on. Any other outcome of that lookup refuses with -4 or ends with -1.
        Dim InAggiornamento As Boolean = True
        Dim NomeOperatore As String
        ' Contract minutes for the cancellation window of tickets with a supplier. For a ticket
        ' without a supplier, the contract query returns a constant smallint 0 in this position,
        ' and this value is then not used by the window test.
        Dim MinutiPerAnnullamentoChiamataUtente As Short = 0
        Dim NomeCampo As String = ""
        ' Number of links to other tickets in StoricoChiamateChiamateDipendenti, one counter for
        ' each direction of the link. Both counters must be 0 for the cancellation to continue. A
        ' nonzero first count returns -360, and a nonzero second count returns -361.
        Dim ConteggioChiamaleDipendente As Integer = 0
        Dim ConteggioChiamaleDipendentePerDipendente As Integer = 0
        ' Used-ticket counter read from the contract. Its default of 0 means that when no contract
        ' row is read, the give-back condition is false and Contratti is not updated.
        Dim NumeroTicketUsati As Integer = 0
        Dim Parametro4 As SqlClient.SqlParameter
        ' Mail helper. It is created only after every database change and every log row has
        ' succeeded, and it is handed the open connection and transaction.
        Dim MailMng As OggettoMail
        ' ADay and AMese hold the scaled day and month of DataOraAnnullamento. They are sent to
        ' LX001 as its first two inputs.
        Dim ADay As Integer
        Dim AMese As Integer
        ' Step number embedded in error messages. It increases along the path taken, up to 21 on a
        ' full logging run. Optional steps that are skipped leave gaps in the numbering, and a
        ' refusal leaves it at the last step reached.
        Dim ContaScorrimento As Short = 0
        ' Output of LX001. It is compared with a value computed here from the year of the same
        ' instant, and any mismatch refuses with -3.
        Dim ValoreRestituito As Integer
        Dim ImpostoAbilitazioneScorrimento As Boolean = True
        ' Name of the server this session runs on, taken from @@servername, trimmed and
        ' uppercased. It is compared with HomeServer before the ticket is read. When logging is
        ' on, it is also compared with TicketServerModifica.
        Dim ServerCorrente As String = ""
        ' In VB the bound 85 declares 86 elements. Both arrays are replaced wholesale by later
        ' assignments, so this initial size never limits the SID that is stored or compared.
        Dim SIDOperatore(85) As Byte
        ' SID of the login assigned to the ticket, or Nothing when that column is NULL. It is
        ' compared with the caller's SID in the operator check and copied unchanged into the
        ' state-log row.
        Dim SIDOperatoreAssegnato(85) As Byte
        ' Loaded only from the SIDOrganizzazione column that leads each of the Organizzazioni,
        ' StoricoChiamate, Fornitori and Contratti lookups. After each lookup it is compared with
        ' the input SIDOrganizzazione.
        Dim SIDOrganizzazioneFornitoreSupporto As Guid
        ' SqlContext.Pipe sends text messages back to the calling client while the procedure runs.
        ' Every caught error is sent through it and also stored in StringaErrore.
        Dim PipeMsg As SqlPipe = SqlContext.Pipe
        ' Holds each SQL statement while it is assembled by string concatenation. A new SqlCommand
        ' is then created from it.
        Dim TestoComando As String = ""
        ' Set True only when the applicable cancellation window has not yet passed, and never set
        ' back. An expired window leaves it False, so only SwIgnoraScadenzaTempo can then let the
        ' call through.
        Dim ScadenzaNonSuperata As Boolean = False
        ' Starts as Nothing so that the outer handler can tell whether any reader was ever opened
        ' before it tries to close one.
        Dim Reader As SqlClient.SqlDataReader = Nothing
        ' Server allowed to write change logs, read from TicketServerModifica. It is compared only
        ' when AttivaLogChiamate is on, and a mismatch returns -94.
        Dim StringaServerTicketModifica As String = ""
        Dim StringaServerTicketSospensione As String = ""
        ' Contract type held as the TipoContratto enum. The default SENZA_SCADENZA remains when no
        ' contract row is read, so the used-ticket give-back, which requires A_CONSUMO, does not
        ' apply then.
        Dim ContrattoSuccessivo As TipoContratto = TipoContratto.SENZA_SCADENZA
        ' Filled from the UltimoProgressivoLavorazione column of the ticket. It selects the single
        ' StoricoChiamatePeriodiLavorazione row whose end time is set on cancellation.
        Dim MaxProgressivoLavorazione As Integer = 0
        ' Last state-log progressive of the ticket. When the status changes, the ticket counter
        ' and the new log row both use this value plus one.
        Dim UltimoProgressivoLogStatoEAssegnazioni As Integer = 0
        ' Last change progressive of the ticket. It becomes the shared key of the change-log
        ' header and of all its field rows, and it is written back to UltimoProgressivoModifica.
        Dim ProgressivoModifica As Integer = 0
        ' Start of the ticket's current work period, or DATA_DUMMY when none is open. When a
        ' period is open, three actions happen together: the column is cleared, the period row is
        ' closed, and the field change is logged.
        Dim DataLavorazioneCorrente As SqlDateTime = DATA_DUMMY
        ' Status before the cancellation, computed by FNTicketStatus within the ticket query. It
        ' is passed to the mail step whether or not logging is on, and the default INDEFINITO is
        ' replaced whenever the ticket row is read.
        Dim OldStatusChiamata As StatusChiamata = StatusChiamata.INDEFINITO
        ' Status after the ticket update. It is assigned only on the logging path, and both places
        ' that compare it with OldStatusChiamata lie on that same path.
        Dim NuovoStatusChiamata As StatusChiamata

        ' Everything from the rights test to the commit runs inside this Try. The Catch turns any
        ' exception not handled by a step into -1, and the Finally disposes the connection on
        ' every exit.
        Try
            ' A call with SwTestaDirittiEsecuzione set only proves the procedure can be executed.
            ' It returns 23 before the connection opens, so nothing is read or written.
            If SwTestaDirittiEsecuzione = True Then
                ' Reached only when the flag is true. A NULL SqlBoolean does not compare as True,
                ' so it falls through to the full cancellation. Apart from this return,
                ' StringaErrore is assigned only in catch blocks, so refusals and successful
                ' cancellations leave it untouched.
                StringaErrore = ""
                Ritorno = 23
                ' Exit Sub still runs the Finally block. CNSQL is still Nothing at that point, so
                ' the block disposes nothing.
                Exit Sub
            End If
            ' One timestamp is captured up front. DataAnnullamento, DataModifica, the end of the
            ' work period, the work-log row and every log row all carry the same instant.
            DataOraAnnullamento = Date.Now
            ' The day and month of that instant, scaled by MOLTIPLICATORE and reduced by DIVISORE1
            ' and DIVISORE2, are the inputs LX001 receives.
            ADay = (DatePart(DateInterval.Day, DataOraAnnullamento) * MOLTIPLICATORE) Mod DIVISORE1
            ' The month goes through the same multiplier as the day but uses its own divisor,
            ' DIVISORE2. Both results are plain Integers, sent later as int parameters.
            AMese = (DatePart(DateInterval.Month, DataOraAnnullamento) * MOLTIPLICATORE) Mod DIVISORE2
            ' The context connection runs in the caller's session and under the caller's login.
            ' That is why original_login() at 93 identifies the person cancelling. Only one reader
            ' can be open on it at a time.
            CNSQL = New SqlClient.SqlConnection("context connection=true")
            ' CNSQL is assigned before Open. Even if Open throws, the Finally block still finds
            ' the object and disposes it.
            CNSQL.Open()
            ' The transaction starts before the first read. The lookups therefore see this
            ' session's own earlier writes, and a single Rollback undoes every change made up to
            ' any point of failure.
            Transazione = CNSQL.BeginTransaction
            'si legge l'operatore di database che fa le modifiche (login originale) in modo
            'tale da poterlo registrare nelle strutture che prevedono questa informazione
            TestoComando = "select @@servername, suser_sid(original_login()), original_login()"
            Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
            ' SqlClient refuses to execute a command while its connection has a pending local
            ' transaction unless the command's Transaction property is set. This is why every new
            ' SqlCommand below is given Transazione.
            Comando.Transaction = Transazione
            ' ContaScorrimento is set before each step only to label error messages. The outer
            ' handler at 819 reports the last value reached.
            ContaScorrimento = 1
            Try
                ' If this query fails, SwErrore skips everything else, and the outermost Else
                ' rolls back with -1.
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                ' Error text format, for example step 3: "[SPChiamataMiaAnnulla - 0003] -
                ' <message>". ContaScorrimento is padded to four digits by Right("0000" & n, 4),
                ' so 12 becomes "0012".
                StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                ' The message goes both to the client and to StringaErrore. Every step-level catch
                ' below repeats this pattern with its own step number.
                PipeMsg.Send(StringaErrore.ToString)
            End Try
            If Not SwErrore Then
                With Reader
                    If .HasRows Then
                        .Read()
                        ' A NULL server name makes GetString throw outside any inner Try, and the
                        ' call then ends in the outer handler with -1.
                        ServerCorrente = UCase(Trim(.GetString(0)))
                        Try
                            ' A varbinary column comes back as Byte(). A NULL comes back as
                            ' DBNull, which cannot be assigned, and then the fixed fallback SID is
                            ' used.
                            SIDOperatore = .GetValue(1)
                        Catch ex As Exception
                            ' The fallback is a fixed literal converted by
                            ' Funzioni_di_conversione.StringToBinary. Every login whose SID cannot
                            ' be read is therefore recorded with the same bytes and compared as
                            ' that value in the operator check.
                            SIDOperatore = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                        End Try
                        Try
                            ' Trim drops padding around the login name. A NULL makes GetString
                            ' throw, and the catch below supplies the placeholder.
                            NomeOperatore = .GetString(2).Trim
                        Catch ex As Exception
                            ' NomeOperatore is given a placeholder when the login name cannot be
                            ' read, so it is never left unassigned.
                            NomeOperatore = "---\---"   'utilizzata la forma NOMEHOSTWINDOWS\NOMEUTENTEWINDOWS
                        End Try
                    End If
                    ' Each reader must be closed before the next command runs on the context
                    ' connection. Every lookup below closes its reader for the same reason.
                    .Close()
                End With
                ' The next command is a stored-procedure call rather than a text statement.
                ' CommandType.StoredProcedure makes SqlClient run LX001 with its parameters bound
                ' by name.
                ContaScorrimento = 2
                Try
                    Comando = New SqlClient.SqlCommand("LX001", CNSQL)
                    Comando.CommandType = CommandType.StoredProcedure
                    Comando.Transaction = Transazione
                Catch ex As Exception
                    SwErrore = True
                    ' Step 2 covers only building the LX001 command. If it fails, no parameter is
                    ' added, and the Else far below rolls back with -1.
                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                    PipeMsg.Send(StringaErrore.ToString)
                End Try
                If Not SwErrore Then
                    ' Parameter names must match those that LX001 declares. ADay goes in as @I_P01
                    ' and AMese as @I_P02, so swapping them would change what LX001 receives.
                    NomeCampo = "@I_P01"
                    Parametro1 = Comando.Parameters.Add(NomeCampo, SqlDbType.Int)
                    Parametro1.Value = ADay
                    ' Input is already the default Direction of a new SqlParameter, so these
                    ' assignments only make it explicit.
                    Parametro1.Direction = ParameterDirection.Input
                    NomeCampo = "@I_P02"
                    Parametro2 = Comando.Parameters.Add(NomeCampo, SqlDbType.Int)
                    Parametro2.Value = AMese
                    Parametro2.Direction = ParameterDirection.Input
                    NomeCampo = "@I_P03"
                    Parametro3 = Comando.Parameters.Add(NomeCampo, SqlDbType.Int)
                    ' The enum value of NomeSP is passed as an integer, so LX001 sees which
                    ' procedure is asking.
                    Parametro3.Value = NomeSP
                    Parametro3.Direction = ParameterDirection.Input
                    NomeCampo = "@O_P04"
                    Parametro4 = Comando.Parameters.Add(NomeCampo, SqlDbType.Int)
                    ' An output parameter receives its value only when the call completes.
                    ' Parametro4.Value is therefore read after ExecuteNonQuery and not before.
                    Parametro4.Direction = ParameterDirection.Output
                    ContaScorrimento = 3
                    Try
                        ' LX001 runs inside the same transaction. An error raised inside it lands
                        ' in this catch as step 3 and leads to -1.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                        PipeMsg.Send(StringaErrore.ToString)
                    End Try
                    ' Reached only when LX001 completed. The year check next decides between
                    ' continuing and -3.
                    If Not SwErrore Then
                        ' If LX001 leaves @O_P04 NULL, converting DBNull to Integer throws. That
                        ' lands in the outer handler with Ritorno -1.
                        ValoreRestituito = Parametro4.Value
                        ' LX001 must return the year of the same instant put through the same
                        ' scaling with DIVISORECORRETTO. Any other value returns -3 and nothing
                        ' else is read.
                        If ValoreRestituito = (DatePart(DateInterval.Year, DataOraAnnullamento) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                            'applicazione effettivamente configurata
                            TestoComando = "select InAggiornamento from Configurazione"
                            ' Only the first row of Configurazione is read, and any further rows
                            ' are ignored.
                            Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                            Comando.Transaction = Transazione
                            ContaScorrimento = 4
                            Try
                                Reader = Comando.ExecuteReader()
                            Catch ex As Exception
                                SwErrore = True
                                StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                PipeMsg.Send(StringaErrore.ToString)
                            End Try
                            If Not SwErrore Then
                                With Reader
                                    If .HasRows Then
                                        .Read()
                                        ' A missing Configurazione row counts as "in update".
                                        ' Cancellation is refused with -4 both then and when the
                                        ' flag is set.
                                        InAggiornamento = .GetBoolean(0)
                                    Else
                                        InAggiornamento = True
                                    End If
                                    .Close()
                                End With
                                ' Only a flag that is explicitly off leads on to the organization
                                ' lookup. Otherwise the Else rolls back with -4.
                                If Not InAggiornamento Then
                                    SIDOrganizzazioneFornitoreSupporto = GUID_NULLO
                                    TestoComando = "select SIDOrganizzazione, HomeServer, TicketServerModifica, TicketServerSospensione, AttivaLogChiamate,"
                                    TestoComando = TestoComando & "   ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate,"
                                    TestoComando = TestoComando & "   ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente"
                                    TestoComando = TestoComando & " from Organizzazioni"
                                    ' SIDOrganizzazione is embedded as quoted text. A NULL SqlGuid
                                    ' prints as the word Null, which cannot convert to a
                                    ' uniqueidentifier, so this query fails as step 5 and the call
                                    ' returns -1.
                                    TestoComando = TestoComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                    Comando.Transaction = Transazione
                                    ContaScorrimento = 5
                                    Try
                                        Reader = Comando.ExecuteReader()
                                    Catch ex As Exception
                                        SwErrore = True
                                        StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                        PipeMsg.Send(StringaErrore.ToString)
                                    End Try
                                    If Not SwErrore Then
                                        With Reader
                                            If .HasRows Then
                                                .Read()
                                                ProgressivoUtente = 0
                                                ' Columns are read by position. ProgressivoUtente
                                                ' must advance in the same order as the select list,
                                                ' so inserting a column in the query shifts every
                                                ' later read.
                                                SIDOrganizzazioneFornitoreSupporto = .GetGuid(ProgressivoUtente)
                                                ProgressivoUtente = ProgressivoUtente + 1
                                                ' HomeServer, TicketServerModifica and
                                                ' TicketServerSospensione are read with GetString
                                                ' and no fallback. A NULL in any of them throws and
                                                ' ends the call with -1 from the outer handler.
                                                HomeServer = .GetString(ProgressivoUtente).Trim.ToUpper
                                                ProgressivoUtente = ProgressivoUtente + 1
                                                StringaServerTicketModifica = .GetString(ProgressivoUtente).Trim.ToUpper
                                                ProgressivoUtente = ProgressivoUtente + 1
                                                StringaServerTicketSospensione = .GetString(ProgressivoUtente).Trim.ToUpper
                                                ProgressivoUtente = ProgressivoUtente + 1
                                                ' AttivaLogChiamate decides two things: whether
                                                ' ProgressivoModifica advances, and whether the
                                                ' whole logging block with its server check runs.
                                                AttivaLogChiamate = .GetBoolean(ProgressivoUtente)
                                                ProgressivoUtente = ProgressivoUtente + 1
                                                ' Organization-level permission used only for
                                                ' tickets without a supplier. The minutes read next
                                                ' belong with it.
                                                ConsentiAnnullamentoSenzaFornitoreEContratto = .GetBoolean(ProgressivoUtente)
                                                ProgressivoUtente = ProgressivoUtente + 1
                                                ' GetInt16 requires the column to be smallint. Any
                                                ' other SQL type throws and ends in the outer
                                                ' handler with -1.
                                                MinutiSenzaFornitoreEContratto = .GetInt16(ProgressivoUtente)
                                            End If
                                            .Close()
                                        End With
                                        ' SIDOrganizzazioneFornitoreSupporto is used as a
                                        ' found-row marker. It is reset to GUID_NULLO before each
                                        ' lookup and holds SIDOrganizzazione only when the row was
                                        ' read. A missing Organizzazioni row therefore fails here
                                        ' with -5, before HomeServer is looked at.
                                        If SIDOrganizzazioneFornitoreSupporto = SIDOrganizzazione Then
                                            ' Both sides are trimmed and uppercased, at 108 and
                                            ' 205, so the match ignores case and padding. An empty
                                            ' HomeServer accepts any server. A different server
                                            ' returns -6.
                                            If HomeServer = ServerCorrente Or HomeServer.Trim = "" Then
                                                ' The marker still holds SIDOrganizzazione from the
                                                ' organization row. Without this reset, any ticket
                                                ' number, including one that does not exist, would
                                                ' pass the ticket's found-row test.
                                                SIDOrganizzazioneFornitoreSupporto = GUID_NULLO
                                                ' This select list fixes the positional reads below:
                                                ' eighteen columns, read in exactly this order.
                                                ' FNTicketStatus comes last, and
                                                ' UltimoProgressivoLavorazione is the column that
                                                ' fills MaxProgressivoLavorazione.
                                                TestoComando = "select SIDOrganizzazione, DataApertura, DataModifica,"
                                                TestoComando = TestoComando & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                TestoComando = TestoComando & "   SIDOperatoreAssegnato, DataSospensione, DataAnnullamento,"
                                                TestoComando = TestoComando & "   DataAssegnazioneCorrente, DataChiusura, DataLavorazioneCorrente, UltimoProgressivoLavorazione,"
                                                TestoComando = TestoComando & "   UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoModifica, SIDFornitoreSupporto, SIDContratto,"
                                                ' The current status is taken from FNTicketStatus in
                                                ' the same query, before anything is changed, so it
                                                ' can be compared with the status after the update.
                                                TestoComando = TestoComando & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                TestoComando = TestoComando & " from StoricoChiamate"
                                                TestoComando = TestoComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                TestoComando = TestoComando & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                ' AnnoRiferimento and NumeroChiamata are inserted
                                                ' without quotes, and their SqlInt16 and SqlInt32
                                                ' values print as plain digits. A NULL prints as
                                                ' Null, which the server rejects as a column name,
                                                ' so step 6 fails and the call returns -1.
                                                TestoComando = TestoComando & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                TestoComando = TestoComando & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                Comando.Transaction = Transazione
                                                ContaScorrimento = 6
                                                Try
                                                    Reader = Comando.ExecuteReader()
                                                Catch ex As Exception
                                                    SwErrore = True
                                                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                    PipeMsg.Send(StringaErrore.ToString)
                                                End Try
                                                If Not SwErrore Then
                                                    With Reader
                                                        If .HasRows Then
                                                            .Read()
                                                            ProgressivoUtente = 0
                                                            ' The ticket key columns are not read back. This
                                                            ' marker is the only evidence that the row was
                                                            ' found.
                                                            SIDOrganizzazioneFornitoreSupporto = .GetGuid(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            ' DataApertura and DataModifica have no NULL
                                                            ' fallback. A NULL in either throws, and the call
                                                            ' ends with -1.
                                                            DataApertura = .GetDateTime(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            DataModifica = .GetDateTime(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            SIDTipoGruppoSupporto1 = .GetGuid(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            SIDTipoGruppoSupporto2 = .GetGuid(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            SIDGruppoSupporto = .GetGuid(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            ' The nullable columns are each read inside their
                                                            ' own Try. A NULL becomes Nothing or DATA_DUMMY, and
                                                            ' the later checks test against DATA_DUMMY to mean
                                                            ' "not set".
                                                            Try
                                                                SIDOperatoreAssegnato = .GetValue(ProgressivoUtente)
                                                            Catch ex As Exception
                                                                SIDOperatoreAssegnato = Nothing
                                                            End Try
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            Try
                                                                DataSospensione = .GetDateTime(ProgressivoUtente)
                                                            Catch ex As Exception
                                                                DataSospensione = DATA_DUMMY
                                                            End Try
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            Try
                                                                DataAnnullamento = .GetDateTime(ProgressivoUtente)
                                                            Catch ex As Exception
                                                                DataAnnullamento = DATA_DUMMY
                                                            End Try
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            Try
                                                                DataAssegnazioneCorrente = .GetDateTime(ProgressivoUtente)
                                                            Catch ex As Exception
                                                                DataAssegnazioneCorrente = DATA_DUMMY
                                                            End Try
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            Try
                                                                DataChiusura = .GetDateTime(ProgressivoUtente)
                                                            Catch ex As Exception
                                                                DataChiusura = DATA_DUMMY
                                                            End Try
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            Try
                                                                DataLavorazioneCorrente = .GetDateTime(ProgressivoUtente)
                                                            Catch ex As Exception
                                                                DataLavorazioneCorrente = DATA_DUMMY
                                                            End Try
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            ' These counters and the supplier and contract ids
                                                            ' are read without a NULL fallback. A NULL in any of
                                                            ' them throws and ends the call with -1 through the
                                                            ' outer handler.
                                                            MaxProgressivoLavorazione = .GetInt32(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            UltimoProgressivoLogStatoEAssegnazioni = .GetInt32(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            ProgressivoModifica = .GetInt32(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            ' A ticket with no supplier must store GUID_NULLO
                                                            ' here rather than NULL, because GetGuid throws on
                                                            ' NULL and the call would end with -1.
                                                            SIDFornitoreSupporto = .GetGuid(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            SIDContratto = .GetGuid(ProgressivoUtente)
                                                            ProgressivoUtente = ProgressivoUtente + 1
                                                            ' GetByte requires FNTicketStatus to return tinyint.
                                                            ' The byte is stored as the StatusChiamata enum.
                                                            OldStatusChiamata = .GetByte(ProgressivoUtente)
                                                        End If
                                                        .Close()
                                                    End With
                                                    ' The same found-row test for the ticket. An unknown
                                                    ' ticket returns -86.
                                                    If SIDOrganizzazioneFornitoreSupporto = SIDOrganizzazione Then
                                                        ' The state checks run in a fixed order: closed
                                                        ' gives -87, suspended gives -258, and already
                                                        ' cancelled gives -351. A ticket in more than one of
                                                        ' these states reports the first.
                                                        If DataChiusura = DATA_DUMMY Then
                                                            ' Reached only for a ticket that is not closed. Each
                                                            ' of these date tests compares against DATA_DUMMY,
                                                            ' the value that the read substituted for NULL.
                                                            If DataSospensione = DATA_DUMMY Then
                                                                If DataAnnullamento = DATA_DUMMY Then
                                                                    ' The first count finds tickets that depend on this
                                                                    ' one. The second, at 339, finds tickets on which
                                                                    ' this one depends. Either kind of link blocks
                                                                    ' cancellation, with -360 and -361.
                                                                    TestoComando = "select count(*)"
                                                                    TestoComando = TestoComando & " from StoricoChiamateChiamateDipendenti"
                                                                    TestoComando = TestoComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    TestoComando = TestoComando & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                    TestoComando = TestoComando & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                    TestoComando = TestoComando & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                    Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                    Comando.Transaction = Transazione
                                                                    ContaScorrimento = 7
                                                                    Try
                                                                        Reader = Comando.ExecuteReader()
                                                                    Catch ex As Exception
                                                                        SwErrore = True
                                                                        StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                        PipeMsg.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If Not SwErrore Then
                                                                        With Reader
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                ' count(*) always returns exactly one row, so the
                                                                                ' HasRows guard never leaves the counter at its
                                                                                ' initial 0 because a row is missing.
                                                                                ConteggioChiamaleDipendente = .GetInt32(0)
                                                                            End If
                                                                            .Close()
                                                                        End With
                                                                        ' A nonzero count refuses with -360 before the
                                                                        ' reverse direction is even counted.
                                                                        If ConteggioChiamaleDipendente = 0 Then
                                                                            TestoComando = "select count(*)"
                                                                            TestoComando = TestoComando & " from StoricoChiamateChiamateDipendenti"
                                                                            TestoComando = TestoComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                            ' The reverse count matches this ticket's key
                                                                            ' against the ...ChiamataDipendente columns.
                                                                            ' SIDOrganizzazione appears once, so both ends of a
                                                                            ' link are taken to share the organization.
                                                                            TestoComando = TestoComando & "   and SIDTipoChiamataChiamataDipendente = '" & SIDTipoChiamata.ToString & "'"
                                                                            TestoComando = TestoComando & "   and AnnoRiferimentoChiamataDipendente = " & AnnoRiferimento.ToString
                                                                            TestoComando = TestoComando & "   and NumeroChiamataChiamataDipendente = " & NumeroChiamata.ToString
                                                                            Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                            Comando.Transaction = Transazione
                                                                            ContaScorrimento = 8
                                                                            Try
                                                                                Reader = Comando.ExecuteReader()
                                                                            Catch ex As Exception
                                                                                SwErrore = True
                                                                                StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                PipeMsg.Send(StringaErrore.ToString)
                                                                            End Try
                                                                            If Not SwErrore Then
                                                                                With Reader
                                                                                    If .HasRows Then
                                                                                        .Read()
                                                                                        ConteggioChiamaleDipendentePerDipendente = .GetInt32(0)
                                                                                    End If
                                                                                    .Close()
                                                                                End With
                                                                                ' Both counts are 0 at this point, so the ticket has
                                                                                ' no links in either direction.
                                                                                If ConteggioChiamaleDipendentePerDipendente = 0 Then
                                                                                    SIDOrganizzazioneFornitoreSupporto = GUID_NULLO
                                                                                    TestoComando = "select SIDOrganizzazione"
                                                                                    TestoComando = TestoComando & " from Fornitori"
                                                                                    TestoComando = TestoComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                    ' The supplier lookup also runs when
                                                                                    ' SIDFornitoreSupporto is GUID_NULLO. Its result is
                                                                                    ' then ignored, because the test that follows passes
                                                                                    ' on the GUID_NULLO term whatever the query found.
                                                                                    TestoComando = TestoComando & "   and SIDFornitore = '" & SIDFornitoreSupporto.ToString & "'"
                                                                                    Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                    Comando.Transaction = Transazione
                                                                                    ContaScorrimento = 9
                                                                                    Try
                                                                                        Reader = Comando.ExecuteReader()
                                                                                    Catch ex As Exception
                                                                                        SwErrore = True
                                                                                        StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                        PipeMsg.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Not SwErrore Then
                                                                                        With Reader
                                                                                            If .HasRows Then
                                                                                                .Read()
                                                                                                ProgressivoUtente = 0
                                                                                                ' Only the first column is read. The lookup exists
                                                                                                ' solely to prove that the supplier row exists.
                                                                                                SIDOrganizzazioneFornitoreSupporto = .GetGuid(ProgressivoUtente)
                                                                                            End If
                                                                                            .Close()
                                                                                        End With
                                                                                        ' SIDOrganizzazioneFornitoreSupporto was reset to
                                                                                        ' GUID_NULLO at 364, so it equals SIDOrganizzazione
                                                                                        ' only if the Fornitori row exists. The second term
                                                                                        ' lets tickets with no supplier continue even though
                                                                                        ' that lookup found nothing. A missing supplier
                                                                                        ' otherwise gives -339.
                                                                                        If SIDOrganizzazioneFornitoreSupporto = SIDOrganizzazione Or SIDFornitoreSupporto = GUID_NULLO Then
                                                                                            ' Reset again, so the contract lookup cannot pass on
                                                                                            ' the value that the supplier lookup left behind.
                                                                                            SIDOrganizzazioneFornitoreSupporto = GUID_NULLO
                                                                                            ' Both branches return five columns in the same
                                                                                            ' order: organization, contract type, used count,
                                                                                            ' permission flag and minutes.
                                                                                            TestoComando = "select SIDOrganizzazione, TipoContratto, NumeroTicketUsati,"
                                                                                            ' Without a supplier the permission columns are
                                                                                            ' replaced by constant false/0 of the same SQL
                                                                                            ' types. The select list keeps five columns in the
                                                                                            ' order read at 415–423, and GetBoolean/GetInt16
                                                                                            ' still match the column types.
                                                                                            If SIDFornitoreSupporto <> GUID_NULLO Then
                                                                                                TestoComando = TestoComando & " ConsentiAnnullamentoChiamate, MinutiPerAnnullamentoChiamataUtente"
                                                                                            Else
                                                                                                TestoComando = TestoComando & " cast(0 as bit) as ConsentiAnnullamentoChiamate,"
                                                                                                TestoComando = TestoComando & " cast(0 as smallint) as MinutiPerAnnullamentoChiamataUtente"
                                                                                            End If
                                                                                            TestoComando = TestoComando & " from Contratti"
                                                                                            TestoComando = TestoComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                            ' For a ticket without a supplier, the key is
                                                                                            ' whatever SIDContratto the ticket stores. If no
                                                                                            ' such row exists, the defaults stay and the method
                                                                                            ' continues under the organization's rules.
                                                                                            TestoComando = TestoComando & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                                                                            Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                            Comando.Transaction = Transazione
                                                                                            ContaScorrimento = 10
                                                                                            Try
                                                                                                Reader = Comando.ExecuteReader()
                                                                                            Catch ex As Exception
                                                                                                SwErrore = True
                                                                                                StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                PipeMsg.Send(StringaErrore.ToString)
                                                                                            End Try
                                                                                            If Not SwErrore Then
                                                                                                With Reader
                                                                                                    If .HasRows Then
                                                                                                        .Read()
                                                                                                        ProgressivoUtente = 0
                                                                                                        SIDOrganizzazioneFornitoreSupporto = .GetGuid(ProgressivoUtente)
                                                                                                        ProgressivoUtente = ProgressivoUtente + 1
                                                                                                        ' GetByte requires a tinyint TipoContratto column.
                                                                                                        ' The byte becomes the TipoContratto enum value that
                                                                                                        ' is later compared with A_CONSUMO.
                                                                                                        ContrattoSuccessivo = .GetByte(ProgressivoUtente)
                                                                                                        ProgressivoUtente = ProgressivoUtente + 1
                                                                                                        ' A NULL in NumeroTicketUsati, or in the two columns
                                                                                                        ' that follow, throws here and ends the call with
                                                                                                        ' -1.
                                                                                                        NumeroTicketUsati = .GetInt32(ProgressivoUtente)
                                                                                                        ProgressivoUtente = ProgressivoUtente + 1
                                                                                                        ConsentiAnnullamentoChiamate = .GetBoolean(ProgressivoUtente)
                                                                                                        ProgressivoUtente = ProgressivoUtente + 1
                                                                                                        MinutiPerAnnullamentoChiamataUtente = .GetInt16(ProgressivoUtente)
                                                                                                    End If
                                                                                                    .Close()
                                                                                                End With
                                                                                                ' The same found-row test for the contract. A ticket
                                                                                                ' without a supplier may have no contract row at
                                                                                                ' all. It then keeps ContrattoSuccessivo =
                                                                                                ' SENZA_SCADENZA and NumeroTicketUsati = 0, so no
                                                                                                ' ticket count is given back at 444. A missing
                                                                                                ' contract for a supplied ticket returns -48.
                                                                                                If SIDOrganizzazioneFornitoreSupporto = SIDOrganizzazione Or SIDFornitoreSupporto = GUID_NULLO Then
                                                                                                    ' Two permission sources. A ticket without a
                                                                                                    ' supplier follows the organization flag read at
                                                                                                    ' 213. A ticket with a supplier follows the contract
                                                                                                    ' flag read at 421. If the flag is off the refusal
                                                                                                    ' is -349 or -350 respectively.
                                                                                                    If (SIDFornitoreSupporto = GUID_NULLO And ConsentiAnnullamentoSenzaFornitoreEContratto) Or (SIDFornitoreSupporto <> GUID_NULLO And ConsentiAnnullamentoChiamate) Then
                                                                                                        ' The same supplier test as in the permission check
                                                                                                        ' chooses which minute limit applies, so the flag
                                                                                                        ' and the minutes always come from the same source.
                                                                                                        If SIDFornitoreSupporto = GUID_NULLO Then
                                                                                                            ' The window runs from DataApertura, not from the
                                                                                                            ' last change. For example, a ticket opened at 10:00
                                                                                                            ' with a 30-minute limit can be cancelled only while
                                                                                                            ' Now is before 10:30. A limit of 0 makes the window
                                                                                                            ' already closed, so only SwIgnoraScadenzaTempo lets
                                                                                                            ' the cancellation through.
                                                                                                            If DateAdd(DateInterval.Minute, MinutiSenzaFornitoreEContratto, DataApertura) > Now Then
                                                                                                                ScadenzaNonSuperata = True
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' For example, a ticket opened at 09:15 with a limit
                                                                                                            ' of 120 has a deadline of 11:15. A call at 11:20
                                                                                                            ' leaves ScadenzaNonSuperata False and, without the
                                                                                                            ' override, returns -392. A negative limit puts the
                                                                                                            ' deadline before the opening and acts like 0.
                                                                                                            If DateAdd(DateInterval.Minute, MinutiPerAnnullamentoChiamataUtente, DataApertura) > Now Then
                                                                                                                ScadenzaNonSuperata = True
                                                                                                            End If
                                                                                                        End If
                                                                                                        ' SwIgnoraScadenzaTempo skips only the time window.
                                                                                                        ' Ownership, state, dependencies, permission flags
                                                                                                        ' and the operator check still apply. An expired
                                                                                                        ' window without the override returns -392.
                                                                                                        If ScadenzaNonSuperata Or SwIgnoraScadenzaTempo = True Then
                                                                                                            If AttivaLogChiamate Then
                                                                                                                ' ProgressivoModifica is advanced only when call
                                                                                                                ' logging is on. The update at 471 then writes it
                                                                                                                ' back unchanged when logging is off, and the log
                                                                                                                ' rows at 597–675 all reuse this same number as
                                                                                                                ' their shared key.
                                                                                                                ProgressivoModifica = ProgressivoModifica + 1
                                                                                                            End If
                                                                                                            ' The update below writes DataOraAnnullamento as the
                                                                                                            ' new DataModifica. Refusing with -127 when the
                                                                                                            ' stored DataModifica is equal or later keeps each
                                                                                                            ' row's modification times strictly increasing.
                                                                                                            If DataModifica < DataOraAnnullamento Then
                                                                                                                ' ImpostoAbilitazioneScorrimento is True from its
                                                                                                                ' declaration and never changes in this method, so
                                                                                                                ' only the login whose SID equals the ticket's
                                                                                                                ' SIDOperatoreAssegnato gets past this check. Anyone
                                                                                                                ' else gets -88. The two SIDs are compared through
                                                                                                                ' their string form, not as byte arrays, because
                                                                                                                ' arrays compared with = would not compare their
                                                                                                                ' contents.
                                                                                                                If Not ImpostoAbilitazioneScorrimento Or (ImpostoAbilitazioneScorrimento And Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) = Funzioni_di_conversione.BinaryToString(SIDOperatore)) Then
                                                                                                                    ' Only consumption contracts hold a used-ticket
                                                                                                                    ' counter. Cancelling gives one ticket back, and the
                                                                                                                    ' > 0 guard keeps the stored count from going below
                                                                                                                    ' zero. For example, a stored 3 becomes 2, while a
                                                                                                                    ' stored 0 is left untouched.
                                                                                                                    If ContrattoSuccessivo = TipoContratto.A_CONSUMO AndAlso NumeroTicketUsati > 0 Then
                                                                                                                        ' The new count is computed here from the value read
                                                                                                                        ' earlier and written as a literal, rather than
                                                                                                                        ' decremented inside the SQL statement.
                                                                                                                        NumeroTicketUsati = NumeroTicketUsati - 1
                                                                                                                        TestoComando = "update Contratti"
                                                                                                                        TestoComando = TestoComando & " set NumeroTicketUsati = " & NumeroTicketUsati.ToString
                                                                                                                        TestoComando = TestoComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                        ' The contract row is matched on supplier as well as
                                                                                                                        ' organization and contract. The decrement therefore
                                                                                                                        ' lands only on the contract row tied to this
                                                                                                                        ' ticket's supplier.
                                                                                                                        TestoComando = TestoComando & "   and SIDFornitore = '" & SIDFornitoreSupporto.ToString & "'"
                                                                                                                        TestoComando = TestoComando & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                                                                                                        Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                        Comando.Transaction = Transazione
                                                                                                                        ContaScorrimento = 11
                                                                                                                        Try
                                                                                                                            ' The affected-row count returned by ExecuteNonQuery
                                                                                                                            ' is discarded. If no row matches the supplier and
                                                                                                                            ' contract, nothing changes and the cancellation
                                                                                                                            ' still goes ahead.
                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            SwErrore = True
                                                                                                                            StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                            PipeMsg.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                    End If
                                                                                                                    If Not SwErrore Then
                                                                                                                        ' A single update stamps the cancellation and the
                                                                                                                        ' modification together. After this method,
                                                                                                                        ' DataAnnullamento and DataModifica carry the same
                                                                                                                        ' instant on the cancelled ticket.
                                                                                                                        TestoComando = "update StoricoChiamate"
                                                                                                                        ' BinaryToSQLString turns the caller's SID bytes
                                                                                                                        ' into text placed directly in the statement. The
                                                                                                                        ' same SID is stored as both the cancelling operator
                                                                                                                        ' and the modifying operator.
                                                                                                                        TestoComando = TestoComando & " set SIDOperatoreAnnullamento = " & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                        ' TimeToSQLString renders DataOraAnnullamento as SQL
                                                                                                                        ' text. Every time column written by this method
                                                                                                                        ' passes through it from that one value.
                                                                                                                        TestoComando = TestoComando & "   DataAnnullamento = " & TimeToSQLString(DataOraAnnullamento) & ","
                                                                                                                        TestoComando = TestoComando & "   DataModifica = " & TimeToSQLString(DataOraAnnullamento) & ","
                                                                                                                        ' DataLavorazioneCorrente is cleared only if a work
                                                                                                                        ' period was open. The matching period row is then
                                                                                                                        ' closed at 488.
                                                                                                                        If DataLavorazioneCorrente <> DATA_DUMMY Then
                                                                                                                            TestoComando = TestoComando & "   DataLavorazioneCorrente = NULL,"
                                                                                                                        End If
                                                                                                                        TestoComando = TestoComando & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                        TestoComando = TestoComando & "   UltimoProgressivoModifica = " & ProgressivoModifica
                                                                                                                        TestoComando = TestoComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                        TestoComando = TestoComando & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                        TestoComando = TestoComando & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                        TestoComando = TestoComando & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                        Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                        Comando.Transaction = Transazione
                                                                                                                        ContaScorrimento = 12
                                                                                                                        Try
                                                                                                                            Comando.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            SwErrore = True
                                                                                                                            StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                            PipeMsg.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                        If Not SwErrore Then
                                                                                                                            ' Only a ticket that had an open work period has a
                                                                                                                            ' period row closed. Otherwise step 13 is skipped
                                                                                                                            ' and the flow goes straight to the note.
                                                                                                                            If DataLavorazioneCorrente <> DATA_DUMMY Then
                                                                                                                                TestoComando = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                                ' The end time is the cancellation instant, the same
                                                                                                                                ' value written as DataModifica on the ticket.
                                                                                                                                TestoComando = TestoComando & "   set DataFineLavorazione = " & TimeToSQLString(DataOraAnnullamento)
                                                                                                                                TestoComando = TestoComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                TestoComando = TestoComando & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                TestoComando = TestoComando & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                TestoComando = TestoComando & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                ' The open work period is identified by the highest
                                                                                                                                ' progressive read at 296. Only that row gets the
                                                                                                                                ' end time, and earlier periods are left as they
                                                                                                                                ' were.
                                                                                                                                TestoComando = TestoComando & "   and ProgressivoLavorazione = " & MaxProgressivoLavorazione.ToString
                                                                                                                                Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                                Comando.Transaction = Transazione
                                                                                                                                ContaScorrimento = 13
                                                                                                                                Try
                                                                                                                                    ' If MaxProgressivoLavorazione matches no period
                                                                                                                                    ' row, the update affects nothing, raises no error,
                                                                                                                                    ' and the flow continues.
                                                                                                                                    Comando.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwErrore = True
                                                                                                                                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                                    PipeMsg.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If
                                                                                                                            If Not SwErrore Then
                                                                                                                                ' A blank or whitespace-only note adds no work-log
                                                                                                                                ' row. Trimming is only for this test; the text is
                                                                                                                                ' stored as given.
                                                                                                                                If Not TestoWorkinfo.IsNull AndAlso Not TestoWorkinfo.ToString.Trim = "" Then
                                                                                                                                    ' The note's DataCreazione is the cancellation
                                                                                                                                    ' instant, so the note carries the same timestamp as
                                                                                                                                    ' the cancellation itself.
                                                                                                                                    TestoComando = "insert into StoricoChiamateWorkLog"
                                                                                                                                    TestoComando = TestoComando & " (SIDOrganizzazione,"
                                                                                                                                    TestoComando = TestoComando & " SIDTipoChiamata,"
                                                                                                                                    TestoComando = TestoComando & " AnnoRiferimento,"
                                                                                                                                    TestoComando = TestoComando & " NumeroChiamata,"
                                                                                                                                    TestoComando = TestoComando & " DataCreazione,"
                                                                                                                                    TestoComando = TestoComando & " SIDUnico,"
                                                                                                                                    TestoComando = TestoComando & " TestoWorkInfo,"
                                                                                                                                    TestoComando = TestoComando & " SwPublic,"
                                                                                                                                    TestoComando = TestoComando & " SIDOperatoreCreazione)"
                                                                                                                                    ' The key values are embedded as literals, and only
                                                                                                                                    ' the note text goes through a parameter.
                                                                                                                                    TestoComando = TestoComando & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                    TestoComando = TestoComando & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                    TestoComando = TestoComando & AnnoRiferimento.ToString & ","
                                                                                                                                    TestoComando = TestoComando & NumeroChiamata.ToString & ","
                                                                                                                                    TestoComando = TestoComando & TimeToSQLString(DataOraAnnullamento) & ","
                                                                                                                                    ' A fresh GUID gives each work-log row its own
                                                                                                                                    ' SIDUnico even when several notes share the same
                                                                                                                                    ' timestamp.
                                                                                                                                    TestoComando = TestoComando & "'" & (Guid.NewGuid).ToString & "',"
                                                                                                                                    TestoComando = TestoComando & "@TestoWorkInfo,"
                                                                                                                                    ' ToSqlByte turns the SqlBoolean into 1 or 0 for the
                                                                                                                                    ' bit column.
                                                                                                                                    TestoComando = TestoComando & SwPublic.ToSqlByte.ToString & ","
                                                                                                                                    ' The note's creator is recorded as the cancelling
                                                                                                                                    ' login, the same SID used for the ticket update.
                                                                                                                                    TestoComando = TestoComando & BinaryToSQLString(SIDOperatore) & ")"
                                                                                                                                    Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                                    Comando.Transaction = Transazione
                                                                                                                                    ' The note is passed as an nvarchar(max) parameter,
                                                                                                                                    ' matching the unlimited size declared on
                                                                                                                                    ' TestoWorkinfo, so its length and quotes reach the
                                                                                                                                    ' table unchanged.
                                                                                                                                    Comando.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString
                                                                                                                                    ContaScorrimento = 14
                                                                                                                                    Try
                                                                                                                                        ' A failure here sets SwErrore. The rollback and the
                                                                                                                                        ' -1 for it come from the Else of the enclosing If
                                                                                                                                        ' Not SwErrore.
                                                                                                                                        Comando.ExecuteNonQuery()
                                                                                                                                    Catch ex As Exception
                                                                                                                                        SwErrore = True
                                                                                                                                        StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                                        PipeMsg.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                End If
                                                                                                                                ' With call logging off, none of the log rows are
                                                                                                                                ' written and the flow goes straight to the mail
                                                                                                                                ' step.
                                                                                                                                If Not SwErrore Then
                                                                                                                                    If AttivaLogChiamate Then
                                                                                                                                        ' With call logging on, the cancellation is allowed
                                                                                                                                        ' only on the server named in TicketServerModifica.
                                                                                                                                        ' Any other server rolls back the already-applied
                                                                                                                                        ' updates and returns -94.
                                                                                                                                        If StringaServerTicketModifica.Trim.ToUpper = ServerCorrente.Trim.ToUpper Then
                                                                                                                                            ' The status is read again inside the same
                                                                                                                                            ' transaction, after the update at 463.
                                                                                                                                            ' NuovoStatusChiamata therefore reflects the
                                                                                                                                            ' cancellation and differs from OldStatusChiamata,
                                                                                                                                            ' read at 306 before any change, exactly when the
                                                                                                                                            ' state log is needed.
                                                                                                                                            NuovoStatusChiamata = Tran_LeggiStatoChiamata(CNSQL, Transazione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                                                                                                                                            ' Both values are StatusChiamata enums. When the
                                                                                                                                            ' cancellation leaves the computed status unchanged,
                                                                                                                                            ' no state-log row is written and the ticket's
                                                                                                                                            ' counter does not advance.
                                                                                                                                            If OldStatusChiamata <> NuovoStatusChiamata Then
                                                                                                                                                TestoComando = "update StoricoChiamate"
                                                                                                                                                ' The counter on the ticket and the Progressivo of
                                                                                                                                                ' the inserted log row, at 570, must be the same
                                                                                                                                                ' last+1 value. Both are derived from the number
                                                                                                                                                ' read at 298 rather than read back.
                                                                                                                                                TestoComando = TestoComando & " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString
                                                                                                                                                TestoComando = TestoComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                TestoComando = TestoComando & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                TestoComando = TestoComando & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                TestoComando = TestoComando & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                                                Comando.Transaction = Transazione
                                                                                                                                                ContaScorrimento = 15
                                                                                                                                                Try
                                                                                                                                                    ' The catch only records the message. The -1 for
                                                                                                                                                    ' this step is set by the Else that pairs with the
                                                                                                                                                    ' following If Not SwErrore.
                                                                                                                                                    Comando.ExecuteNonQuery()
                                                                                                                                                Catch ex As Exception
                                                                                                                                                    SwErrore = True
                                                                                                                                                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                                                    PipeMsg.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                                If Not SwErrore Then
                                                                                                                                                    ' The group and operator values come from the ticket
                                                                                                                                                    ' row read before the update. The update did not
                                                                                                                                                    ' change those columns, so they are still the
                                                                                                                                                    ' current values.
                                                                                                                                                    TestoComando = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                                    TestoComando = TestoComando & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                                    TestoComando = TestoComando & "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                                                                    TestoComando = TestoComando & "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                                    TestoComando = TestoComando & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                    TestoComando = TestoComando & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                    TestoComando = TestoComando & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                    TestoComando = TestoComando & AnnoRiferimento.ToString & ","
                                                                                                                                                    TestoComando = TestoComando & NumeroChiamata.ToString & ","
                                                                                                                                                    ' For example, with 4 stored as the last
                                                                                                                                                    ' progressive, the ticket counter becomes 5 and this
                                                                                                                                                    ' row gets Progressivo 5.
                                                                                                                                                    TestoComando = TestoComando & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString & ","
                                                                                                                                                    ' The stored status is recomputed by FNTicketStatus
                                                                                                                                                    ' inside the insert. It is the same function used at
                                                                                                                                                    ' 227 and the same value that
                                                                                                                                                    ' Tran_LeggiStatoChiamata returned, so the log and
                                                                                                                                                    ' the ticket agree.
                                                                                                                                                    TestoComando = TestoComando & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                    TestoComando = TestoComando & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                    TestoComando = TestoComando & AnnoRiferimento.ToString & ","
                                                                                                                                                    TestoComando = TestoComando & NumeroChiamata.ToString & "),"
                                                                                                                                                    TestoComando = TestoComando & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                                                    TestoComando = TestoComando & "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                                                    TestoComando = TestoComando & "'" & SIDGruppoSupporto.ToString & "',"
                                                                                                                                                    ' This is the ticket's assigned operator. Having
                                                                                                                                                    ' passed the operator check, its string form matches
                                                                                                                                                    ' the caller's SID.
                                                                                                                                                    TestoComando = TestoComando & BinaryToSQLString(SIDOperatoreAssegnato) & ","
                                                                                                                                                    TestoComando = TestoComando & TimeToSQLString(DataOraAnnullamento) & ","
                                                                                                                                                    TestoComando = TestoComando & BinaryToSQLString(SIDOperatore) & ")"
                                                                                                                                                    Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                                                    Comando.Transaction = Transazione
                                                                                                                                                    ContaScorrimento = 16
                                                                                                                                                    Try
                                                                                                                                                        Comando.ExecuteNonQuery()
                                                                                                                                                    Catch ex As Exception
                                                                                                                                                        SwErrore = True
                                                                                                                                                        ' Ritorno is set in the catch itself because the
                                                                                                                                                        ' failure path falls through to the rollback at 692,
                                                                                                                                                        ' which does not assign it.
                                                                                                                                                        Ritorno = -1
                                                                                                                                                        StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                                                        PipeMsg.Send(StringaErrore.ToString)
                                                                                                                                                    End Try
                                                                                                                                                Else
                                                                                                                                                    ' The status-counter update at 545 failed. Its
                                                                                                                                                    ' message is already sent, and this path reaches the
                                                                                                                                                    ' rollback at 692.
                                                                                                                                                    Ritorno = -1
                                                                                                                                                End If
                                                                                                                                            End If
                                                                                                                                            If Not SwErrore Then
                                                                                                                                                ' This header row is written whenever logging is on,
                                                                                                                                                ' even with no status change. The per-field rows
                                                                                                                                                ' below share its ProgressivoModifica and must come
                                                                                                                                                ' after it.
                                                                                                                                                TestoComando = "insert into StoricoChiamateLogModifiche"
                                                                                                                                                TestoComando = TestoComando & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                                TestoComando = TestoComando & " DataModifica, SIDOperatoreModifica)"
                                                                                                                                                TestoComando = TestoComando & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                TestoComando = TestoComando & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                TestoComando = TestoComando & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                                                ' AttivaLogChiamate is True on this path, so
                                                                                                                                                ' ProgressivoModifica is already the value
                                                                                                                                                ' incremented at 440 and written at 471.
                                                                                                                                                TestoComando = TestoComando & ProgressivoModifica & ","
                                                                                                                                                TestoComando = TestoComando & TimeToSQLString(DataOraAnnullamento) & ","
                                                                                                                                                TestoComando = TestoComando & BinaryToSQLString(SIDOperatore) & ")"
                                                                                                                                                Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                                                Comando.Transaction = Transazione
                                                                                                                                                ContaScorrimento = 17
                                                                                                                                                Try
                                                                                                                                                    Comando.ExecuteNonQuery()
                                                                                                                                                Catch ex As Exception
                                                                                                                                                    SwErrore = True
                                                                                                                                                    Ritorno = -1
                                                                                                                                                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                                                    PipeMsg.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                            End If
                                                                                                                                            ' The status field row is written only when the
                                                                                                                                            ' status actually changed. Both values are passed as
                                                                                                                                            ' the byte value of the enum, as text.
                                                                                                                                            If Not SwErrore AndAlso OldStatusChiamata <> NuovoStatusChiamata Then
                                                                                                                                                ' StringaModificaChiamataTesto returns the statement
                                                                                                                                                ' text that is executed below, tagged with
                                                                                                                                                ' CampoStatusChiamata. CByte turns each enum into
                                                                                                                                                ' its numeric value before ToString, so a status
                                                                                                                                                ' whose value is 3 is logged as the text "3".
                                                                                                                                                TestoComando = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, _
                                                                                                                                                                                         CodiceCampoModificatoInChiamata.CampoStatusChiamata, CByte(OldStatusChiamata).ToString, CByte(NuovoStatusChiamata).ToString)
                                                                                                                                                Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                                                Comando.Transaction = Transazione
                                                                                                                                                ContaScorrimento = 18
                                                                                                                                                Try
                                                                                                                                                    Comando.ExecuteNonQuery()
                                                                                                                                                Catch ex As Exception
                                                                                                                                                    SwErrore = True
                                                                                                                                                    Ritorno = -1
                                                                                                                                                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                                                    PipeMsg.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                            End If
                                                                                                                                            ' A work-period field row is written only when a
                                                                                                                                            ' current work period existed, matching the
                                                                                                                                            ' conditional clearing at 467 and 487.
                                                                                                                                            If Not SwErrore AndAlso DataLavorazioneCorrente <> DATA_DUMMY Then
                                                                                                                                                ' The old value is the work-period start that was
                                                                                                                                                ' just cleared. The new value, DATA_DUMMY, mirrors
                                                                                                                                                ' the NULL written to DataLavorazioneCorrente.
                                                                                                                                                TestoComando = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, _
                                                                                                                                                                                         CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, DataLavorazioneCorrente, DATA_DUMMY)
                                                                                                                                                Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                                                Comando.Transaction = Transazione
                                                                                                                                                ContaScorrimento = 19
                                                                                                                                                Try
                                                                                                                                                    Comando.ExecuteNonQuery()
                                                                                                                                                Catch ex As Exception
                                                                                                                                                    SwErrore = True
                                                                                                                                                    Ritorno = -1
                                                                                                                                                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                                                    PipeMsg.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                            End If
                                                                                                                                            If Not SwErrore Then
                                                                                                                                                ' The cancellation date entry records DATA_DUMMY as
                                                                                                                                                ' the previous value, which the state check at 313
                                                                                                                                                ' guarantees was not set.
                                                                                                                                                TestoComando = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, _
                                                                                                                                                                                         CodiceCampoModificatoInChiamata.CampoDataAnnullamento, DATA_DUMMY, DataOraAnnullamento)
                                                                                                                                                Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                                                Comando.Transaction = Transazione
                                                                                                                                                ContaScorrimento = 20
                                                                                                                                                Try
                                                                                                                                                    Comando.ExecuteNonQuery()
                                                                                                                                                Catch ex As Exception
                                                                                                                                                    SwErrore = True
                                                                                                                                                    Ritorno = -1
                                                                                                                                                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                                                    PipeMsg.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                            End If
                                                                                                                                            If Not SwErrore Then
                                                                                                                                                ' The previous modifying operator is passed as
                                                                                                                                                ' Nothing rather than read from the row, so this
                                                                                                                                                ' entry records only the new operator.
                                                                                                                                                TestoComando = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, _
                                                                                                                                                                                         CodiceCampoModificatoInChiamata.CampoSIDOperatoreAnnullamento, Nothing, SIDOperatore)
                                                                                                                                                Comando = New SqlClient.SqlCommand(TestoComando, CNSQL)
                                                                                                                                                Comando.Transaction = Transazione
                                                                                                                                                ContaScorrimento = 21
                                                                                                                                                Try
                                                                                                                                                    Comando.ExecuteNonQuery()
                                                                                                                                                Catch ex As Exception
                                                                                                                                                    SwErrore = True
                                                                                                                                                    Ritorno = -1
                                                                                                                                                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
                                                                                                                                                    PipeMsg.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                            End If
                                                                                                                                        Else
                                                                                                                                            ' Logging is on but this server is not the one named
                                                                                                                                            ' in TicketServerModifica, so the updates already
                                                                                                                                            ' applied are undone through the rollback at 692.
                                                                                                                                            SwErrore = True
                                                                                                                                            Ritorno = -94
                                                                                                                                        End If
                                                                                                                                    End If
                                                                                                                                    If Not SwErrore Then
                                                                                                                                        ' Mail is prepared on the same connection and
                                                                                                                                        ' transaction, so whatever OggettoMail writes is
                                                                                                                                        ' committed or discarded with the cancellation.
                                                                                                                                        MailMng = New OggettoMail(CNSQL, Transazione, SIDOrganizzazione)
                                                                                                                                        ' The mail result does not decide commit or
                                                                                                                                        ' rollback. A False result still commits the
                                                                                                                                        ' cancellation and only changes Ritorno from 2 to
                                                                                                                                        ' 20.
                                                                                                                                        If MailMng.InviaMessaggi_TicketAnnullamento(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, OldStatusChiamata, TestoWorkinfo, SwPublic) Then
                                                                                                                                            ' Ritorno is set before the commit. If Commit
                                                                                                                                            ' throws, the outer handler still rolls back and
                                                                                                                                            ' replaces this value with -1.
                                                                                                                                            Ritorno = 2
                                                                                                                                        Else
                                                                                                                                            ' 20 still means the cancellation was committed.
                                                                                                                                            ' Only the mail step reported False.
                                                                                                                                            Ritorno = 20
                                                                                                                                        End If
                                                                                                                                        ' This is the only place where the call's changes
                                                                                                                                        ' become permanent. Every other exit after
                                                                                                                                        ' BeginTransaction rolls back.
                                                                                                                                        Transazione.Commit()
                                                                                                                                    Else
                                                                                                                                        ' Reached when any logging step failed or the server
                                                                                                                                        ' check at 541 refused. Ritorno was already set to
                                                                                                                                        ' -1 or -94 on those paths, so it is not set again
                                                                                                                                        ' here.
                                                                                                                                        Transazione.Rollback()
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    ' Reached when the work-log insert for the note
                                                                                                                                    ' failed.
                                                                                                                                    Transazione.Rollback()
                                                                                                                                    Ritorno = -1
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                ' Reached when closing the work-period row failed.
                                                                                                                                ' The ticket update is undone with it.
                                                                                                                                Transazione.Rollback()
                                                                                                                                Ritorno = -1
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' Reached when the main StoricoChiamate update
                                                                                                                            ' failed. Any used-ticket decrement already made is
                                                                                                                            ' undone as well.
                                                                                                                            Transazione.Rollback()
                                                                                                                            Ritorno = -1
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        ' Reached when the used-ticket decrement on
                                                                                                                        ' Contratti failed, before the ticket itself was
                                                                                                                        ' touched.
                                                                                                                        Transazione.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    Transazione.Rollback()
                                                                                                                    ' Ritorno codes from here outward each mark one
                                                                                                                    ' refusal: -88 wrong operator, -127 DataModifica not
                                                                                                                    ' earlier, -392 window expired, -349/-350 not
                                                                                                                    ' allowed, -48 contract missing, -339 supplier
                                                                                                                    ' missing, -361/-360 dependencies, -351/-258/-87
                                                                                                                    ' state, -86 ticket missing.
                                                                                                                    Ritorno = -88
                                                                                                                End If
                                                                                                            Else
                                                                                                                Transazione.Rollback()
                                                                                                                Ritorno = -127
                                                                                                            End If
                                                                                                        Else
                                                                                                            Transazione.Rollback()
                                                                                                            Ritorno = -392
                                                                                                        End If
                                                                                                    Else
                                                                                                        Transazione.Rollback()
                                                                                                        If SIDFornitoreSupporto = GUID_NULLO Then
                                                                                                            Ritorno = -349
                                                                                                        Else
                                                                                                            Ritorno = -350
                                                                                                        End If
                                                                                                    End If
                                                                                                Else
                                                                                                    Transazione.Rollback()
                                                                                                    Ritorno = -48
                                                                                                End If
                                                                                            Else
                                                                                                Transazione.Rollback()
                                                                                                ' The -1 branches at this level follow a failed
                                                                                                ' command whose message was already sent to the pipe
                                                                                                ' and stored in StringaErrore.
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else
                                                                                            Transazione.Rollback()
                                                                                            Ritorno = -339
                                                                                        End If
                                                                                    Else
                                                                                        ' Reached when the Fornitori query failed.
                                                                                        Transazione.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    Transazione.Rollback()
                                                                                    Ritorno = -361
                                                                                End If
                                                                            Else
                                                                                ' Reached when the reverse dependency count failed.
                                                                                Transazione.Rollback()
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            Transazione.Rollback()
                                                                            Ritorno = -360
                                                                        End If
                                                                    Else
                                                                        ' Reached when the first dependency count failed.
                                                                        Transazione.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    Transazione.Rollback()
                                                                    Ritorno = -351
                                                                End If
                                                            Else
                                                                Transazione.Rollback()
                                                                Ritorno = -258
                                                            End If
                                                        Else
                                                            Transazione.Rollback()
                                                            Ritorno = -87
                                                        End If
                                                    Else
                                                        Transazione.Rollback()
                                                        Ritorno = -86
                                                    End If
                                                Else
                                                    ' Reached when the ticket query failed, for example
                                                    ' when a NULL key value made the SQL text invalid.
                                                    Transazione.Rollback()
                                                    Ritorno = -1
                                                End If
                                            Else
                                                Transazione.Rollback()
                                                Ritorno = -6  'non è la _mia_ chiamata
                                            End If
                                        Else
                                            Transazione.Rollback()
                                            Ritorno = -5
                                        End If
                                    Else
                                        ' Reached when the Organizzazioni query failed, for
                                        ' example because of a NULL SIDOrganizzazione.
                                        Transazione.Rollback()
                                        Ritorno = -1
                                    End If
                                Else
                                    Transazione.Rollback()
                                    Ritorno = -4
                                End If
                            Else
                                ' Reached when the Configurazione query failed.
                                Transazione.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            Transazione.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        ' Reached when the LX001 call itself failed.
                        Transazione.Rollback()
                        Ritorno = -1
                    End If
                Else
                    ' Reached when building the LX001 command failed.
                    Transazione.Rollback()
                    Ritorno = -1
                End If
            Else
                ' Reached when the server and login query failed.
                Transazione.Rollback()
                Ritorno = -1
            End If
        Catch ex As Exception
            ' The outer handler marks its message with "0000 - LP:" followed by the last step, for
            ' example "[SPChiamataMiaAnnulla - 0000 - LP: 0012] - <message>". This tells an
            ' unexpected exception apart from a failed command.
            StringaErrore = "[" & NomeSP.ToString & " - 0000 - LP: " & Right("0000" & ContaScorrimento.ToString, 4) & "] - " & ex.Message
            PipeMsg.Send(StringaErrore.ToString)
            ' Only the most recent reader can still be open, because each earlier one was closed
            ' before the next command ran. Closing this one frees the connection for the rollback.
            If Not Reader Is Nothing AndAlso Not Reader.IsClosed Then Reader.Close()
            ' Transazione is Nothing when the failure came before BeginTransaction, for example
            ' while opening the connection, so the rollback is guarded.
            If Not Transazione Is Nothing Then
                ' Undoes everything written in this call, including steps that had succeeded
                ' before the exception.
                Transazione.Rollback()
            End If
            ' Every unexpected exception ends as -1, whichever step it came from. ContaScorrimento
            ' in the message is the only pointer to the step.
            Ritorno = -1
        Finally
            ' This runs on every exit, including the rights-test return. There CNSQL is still
            ' Nothing, so Dispose is skipped.
            If Not CNSQL Is Nothing Then
                CNSQL.Dispose()
            End If
        End Try
    End Sub
End Class
