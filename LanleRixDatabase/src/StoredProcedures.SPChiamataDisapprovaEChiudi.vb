' Disapproves and closes one ticket that is awaiting approval, as a CLR stored procedure that
' works on the caller's context connection inside one local transaction. Control runs down a
' ladder of steps numbered in ErroreAccessoDB: read the server and caller identity, exchange
' date-derived values with LX001, check Configurazione, the organisation and its home server, the
' three solution levels, the ticket row with its status and dependencies, and two authorisation
' functions. Any failed step sets ErroreLock, every later step tests that flag, and the Else
' paired with the first failed test rolls back and sets the code. On success one update rewrites
' the ticket, log rows follow when the organisation has logging on and this server owns the log,
' notification is attempted through OggettoMail, and the transaction commits. Adesso, the caller's
' SID, the server name and the counters read from the ticket are captured before the first write
' and shared by all later writes.
Option Strict Off
Option Explicit On


Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.SqlDbType
Imports Microsoft.SqlServer.Server
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports System.IO.File
Imports Microsoft.VisualBasic


Partial Public Class StoredProcedures

    ''' <summary>
    ''' Disapproves a ticket that is awaiting approval and closes it with a single update, all
    ''' inside one local transaction on the context connection. Every path either commits once,
    ''' after all writes and the mail step, or rolls back, so the ticket is never left half changed.
    ''' Ritorno carries the outcome. When StringaErrore is set, it is also sent to the client
    ''' through SqlContext.Pipe. The codes the body sets are 23 in probe mode, 2 and 20 on success,
    ''' -1 for any SQL or .NET error, and one negative code per failed check, noted on the branch
    ''' that sets it.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataDisapprovaEChiudi(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, _
                                                   ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                                   ByVal SIDOrganizzazione As SqlGuid, _
                                                   ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, _
                                                   ByVal SIDTipoSoluzione1 As SqlGuid, _
                                                   ByVal SIDTipoSoluzione2 As SqlGuid, _
                                                   ByVal SIDTipoSoluzione3 As SqlGuid, _
                                                   <SqlFacet(MaxSize:=-1)> ByVal NoteSoluzione As SqlString)
        ' ------------------------------------------------------------------ 
        ' DISAPPROVAZIONE DI UNA CHIAMATA IN ATTESA DI APPROVAZIONE

        '  SE LA CHIAMATA E' GIA' STATA CHIUSA, LA DISAPPROVAZIONE NON SARA' PERMESSA!

        ' Valori di ritorno della procedura:
        '   -1   Errore generico di SQL Server o di .NET
        '    2   Ok, eseguito correttamente
        '   20   OK, eseguito correttamente, ma errore nell'invio dei messaggi di notifica
        ' -120   Errore: la chiamata non e' in attesa di essere approvata
        ' -248   Errore: tipo soluzione di I livello non definita
        ' -249   Errore: tipo soluzione di II livello non definita o non coerente
        ' -250   Errore: tipo soluzione di III livello non definita o non coerente
        ' -363   Errore: chiamata modificata o da me non piu' gestibile
        ' -302   Errore: lavoro in corso su un altro server

        ' ------------------------------------------------------------------ 
        Dim AttivaLogChiamate As Boolean
        ' Filled from StoricoChiamate.DataModifica in step 9. GetDateTime throws on NULL, so a
        ' ticket row with no modification date ends in the catch-all handler with -1 and never
        ' reaches the date comparison that can return -127.
        Dim DataModificaTicket As DateTime
        ' Begun right after Open and handed to every command, to Tran_LeggiStatoChiamata and to
        ' OggettoMail. It stays Nothing in probe mode and whenever the failure happens before
        ' BeginTransaction, which is why the catch-all handler tests it before rolling back.
        Dim Tran As SqlTransaction
        ' Holds the ticket's DataLavorazioneCorrente, or DATA_DUMMY when that column cannot be
        ' read. Its comparison with DATA_DUMMY alone decides whether step 12 closes a work period
        ' and whether step 24 logs the cleared work date.
        Dim DataLavorazioneCorrenteSuTicket As DateTime
        ' Its name prefixes every error message, and its integer value is passed to LX001 as
        ' @I_P03.
        Dim Tipo As TipoProcedura = TipoProcedura.SPChiamataDisapprovaEChiudi
        ' Reused for every statement. Each step builds a new SqlCommand into this variable, so at
        ' any moment it refers only to the command of the step being run, and its parameters never
        ' carry over to the next step.
        Dim Cmd As SqlCommand
        ' Nothing until the context connection is created, so the Finally block can tell whether
        ' there is anything to dispose. In probe mode it is never assigned.
        Dim MyConn As SqlConnection
        ' Assigned only outside probe mode. Besides stamping every write, it is the source of the
        ' day, month and year values exchanged with LX001, so the inputs and the expected output
        ' always come from the same instant.
        Dim Adesso As DateTime
        ' Trimmed and upper-cased when read from Organizzazioni in step 5. It keeps its empty
        ' default only when no organisation row comes back, and that case returns -5 before
        ' HomeServer is ever tested.
        Dim HomeServer As String = ""
        ' Column cursor for the multi-column reads in steps 5 and 9. It is reset to 0 before each
        ' row and advanced after each Get call, so the order of the Get calls must match the order
        ' of the select list exactly; adding a column in the middle of a select list shifts every
        ' read after it.
        Dim Progressivo As Integer
        ' Holds the @I_P03 parameter of LX001, which carries the procedure type.
        Dim ParamSifr As SqlParameter
        ' Holds the @I_P01 parameter of LX001, which carries the value derived from the day of the
        ' month.
        Dim ParamNFOrg As SqlParameter
        ' Holds the @I_P02 parameter of LX001, which carries the value derived from the month.
        Dim ParamSifl As SqlParameter
        ' Starts True so an empty Configurazione table is treated the same as an update in
        ' progress and stops the procedure.
        Dim IsErroreSQLMentreLeggoConfigurazione As Boolean = True
        ' Filled from original_login() in step 1 and trimmed, with a fixed placeholder text when
        ' that column cannot be read as a string.
        Dim MyLogin As String
        ' Carries the name of the LX001 parameter being added, so each Parameters.Add call uses
        ' the name set on the line just before it.
        Dim NomeParam As String = ""
        ' Receives the total read in step 10, the summed approval authorisations over the caller's
        ' support-group rows. Only a value above zero lets the procedure go on to the disapproval
        ' check of step 11; zero returns -383.
        Dim NumeroProgressivoModificheEffettuate As Integer = 0
        ' The @O_P04 output parameter of LX001. Its Value is meaningful only after ExecuteNonQuery
        ' in step 3 has completed.
        Dim ParamNProgrErr As SqlParameter
        ' Created only after every write has succeeded, and given MyConn and Tran together with
        ' the organisation, so it is built on this call's connection and transaction rather than
        ' on a new one.
        Dim Messaggio As OggettoMail
        ' Input @I_P01 for LX001, recomputed from Adesso on every call that is not in probe mode.
        Dim GiornoSettimana As Integer
        ' Input @I_P02 for LX001, recomputed from Adesso on every call that is not in probe mode.
        Dim MeseCalendario As Integer
        ' Step number used in error messages: 0 before the first query, then 1 to 24 as each
        ' database step starts. The value is only ever a small positive number, and Right keeps
        ' four digits of it in the message text.
        Dim ErroreAccessoDB As Short
        ' The LX001 output converted to Integer. It is compared with the value derived from the
        ' year of Adesso, and any mismatch returns -3 before any ticket data is read.
        Dim Codice As Integer
        ' Tested only in the operator check that can return -88. While it is False, the first
        ' operand of that Or is True and the check passes without comparing any SIDs.
        Dim ProblemaEAllarmeStessoOperatore As Boolean = False
        ' The result of @@servername, trimmed and upper-cased in step 1. It is compared with
        ' HomeServer for the -6 check, with TicketServerLavorazione before step 12, and with
        ' TicketServerModifica before the log writes.
        Dim NomeServer As String = ""
        ' These buffers are replaced by whatever the reader returns. Their 86-byte size matters
        ' only if no value is ever assigned.
        Dim SIDUtenteAssegnante(85) As Byte
        ' Holds the caller's SID from step 1. It is written as approving and closing operator,
        ' used as the filter of the step 10 query, compared with the assigned operator in the -88
        ' check, and stored as SIDOperatoreModifica in every log row.
        Dim SIDUtenteB(85) As Byte
        ' Reused as a match marker across steps 5 to 9. It is reset to GUID_NULLO before each
        ' query, set from the returned row's organisation when a row comes back, and then compared
        ' with the SIDOrganizzazione argument, so a query that returns no row leaves GUID_NULLO in
        ' place and the comparison decides the step's outcome.
        Dim SIDOrganizzazioneChiamata As Guid
        ' The ticket's three problem types, read in step 9. They are inlined as quoted text into
        ' both authorisation queries, steps 10 and 11, and are not changed by this procedure.
        Dim SIDTipoProblema1 As Guid = GUID_NULLO
        Dim SIDTipoProblema2 As Guid = GUID_NULLO
        Dim SIDTipoProblema3 As Guid = GUID_NULLO
        ' The ticket's support-group classification, read in step 9 and copied unchanged into the
        ' status log row of step 15.
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        ' The ticket's support group, read in step 9. Like the two group types above, it is only
        ' copied into the status log row of step 15.
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        ' Taken from SqlContext.Pipe once and used to send each error message to the client as
        ' soon as it is built, in addition to returning it through StringaErrore.
        Dim MyPipe As SqlPipe = SqlContext.Pipe
        ' Buffer for the SQL text of the current step. Every step overwrites it from scratch
        ' before building its command, so nothing from an earlier statement leaks into the next.
        Dim Stringa As String = ""
        ' Set by the catch of any step and never cleared. Once it is True, every later Not
        ' ErroreLock test is False and control falls through to a rollback branch instead of
        ' running further statements.
        Dim ErroreLock As Boolean = False
        ' Reader of the current query step. Each step closes it before the next command is built,
        ' and the catch-all handler closes it if an exception left it open.
        Dim SQLDReader As SqlClient.SqlDataReader
        ' From Organizzazioni, trimmed and upper-cased. Only the server with this name may end an
        ' open work period. Example: with an open period, a value of NODE1 read while @@servername
        ' gives NODE2 returns -302, while with no open period the names are never compared.
        Dim TicketServerLavorazione As String = ""
        ' From Organizzazioni, trimmed and upper-cased. With logging on, only the server with this
        ' name may write the log rows; on any other server the procedure returns -94 and the
        ' ticket update is rolled back.
        Dim TicketServerModifica As String = ""
        ' UltimoProgressivoLavorazione from the ticket row. It is used as the
        ' ProgressivoLavorazione filter of the step 12 update, so only that one period gets its
        ' end date.
        Dim NumeroProgressivoLavorazioneDB As Integer = 0
        ' UltimoProgressivoLogStatoEAssegnazioni from the ticket row. Plus one, it becomes both
        ' the new counter written in step 14 and the Progressivo of the status log row inserted in
        ' step 15.
        Dim NumeroProgressivoLogStatoEAssegnazioni As Integer = 0
        ' UltimoProgressivoModifica from the ticket row. It is incremented by one when logging is
        ' on, written back in step 13, and used as ProgressivoModifica by the header row and by
        ' every per-field log row of this call.
        Dim UltimoProgressivoModifica As Integer = 0
        ' Starts INDEFINITO and is set from the FNTicketStatus column in step 9; the Byte returned
        ' by GetByte is assigned to the enum without a cast, which Option Strict Off allows. It
        ' keeps the status from before the update and is used for the approval-state test, the
        ' status-change test and the mail call.
        Dim StatoTicket As StatusChiamata = StatusChiamata.INDEFINITO
        ' Current NoteSoluzione of the ticket, trimmed, or empty when it cannot be read. It is
        ' only compared with the new notes to decide whether step 23 writes a notes log row.
        Dim NoteSoluzioneTicket As String = ""
        ' Set when an open work period could not be closed, either because another server handles
        ' the work or because step 12 failed. While it is True, the ticket update of step 13 is
        ' skipped and the transaction is rolled back with the code already placed in Ritorno.
        Dim ErroreLavorazione As Boolean = False
        ' Filled from FNIsTicketActivelyDepending in step 9. A True value returns -120 and stops
        ' the procedure before any authorisation query runs.
        Dim IsBloccatoDalleDipendenze As Boolean = False
        ' Stays False unless step 11 reads a True result, so only an explicit True from the
        ' disapproval function lets the closing go ahead; anything else returns -390.
        Dim IsPermessoDisapprovazioneSuChiamata As Boolean = False
        ' Status read back through Tran_LeggiStatoChiamata after the update, on the same
        ' connection and transaction, so it sees the uncommitted change. It is assigned and used
        ' only in the logging branch, on the server that owns the log.
        Dim StatoTicketAggiornato As StatusChiamata

        ' Step 0 in an error message means the failure came before the first query.
        Cmd = Nothing
        ' Initialised so the catch-all handler's Nothing test works when the failure happens
        ' before the first ExecuteReader assigns a reader.
        SQLDReader = Nothing
        ErroreAccessoDB = 0

        ' The outer Try catches every exception the step-level Try blocks do not cover, such as
        ' NULL columns read with typed getters, and its Finally releases the connection on every
        ' path, probe mode included.
        Try

            ' In probe mode it returns 23 with an empty error string, without opening a connection
            ' or touching any data.
            If SwTestaDirittiEsecuzione = True Then

                ' StringaErrore is given a value only here and on the error paths; the success
                ' codes 2 and 20 leave it unassigned.
                StringaErrore = ""
                Ritorno = 23

            Else

                ' Captured once so the end of the work period, the approval and closing dates, the
                ' log rows and the DataModifica check all use the same instant.
                Adesso = Date.Now()

                ' DatePart with DateInterval.Day yields the day of the month (1 to 31), not the
                ' weekday. The value is scaled and reduced before being passed to LX001 as @I_P01.
                GiornoSettimana = (DatePart(DateInterval.Day, Adesso) * MOLTIPLICATORE) Mod DIVISORE1
                ' The month (1 to 12) is scaled and reduced the same way and passed as @I_P02.
                MeseCalendario = (DatePart(DateInterval.Month, Adesso) * MOLTIPLICATORE) Mod DIVISORE2

                ' Apro la connessione con il database
                MyConn = New SqlClient.SqlConnection("context connection=true")

                ' The context connection runs in the caller's session. It allows only one open
                ' data reader at a time, which is why each reader is closed before the next
                ' command runs.
                MyConn.Open()

                ' Every command on this connection must have Transaction set to Tran. ADO.NET
                ' refuses to run a command on a connection with a pending local transaction
                ' otherwise, so keep that assignment on any command added here.
                Tran = MyConn.BeginTransaction()

                ' original_login() gives the login that opened the session, not any impersonated
                ' context. suser_sid of it is the SID stored as approving and closing operator and
                ' matched against GruppiSupportoOperatori.
                Stringa = "select @@servername, suser_sid(original_login()), original_login()"

                ' Step 1 command. It returns one row whose columns are read by position: 0 is the
                ' server name, 1 the caller's SID, 2 the login name.
                Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                Cmd.Transaction = Tran

                ' Each database step sets this number just before it runs, so the error text names
                ' the step that failed. In the catch-all handler it is the last step reached.
                ErroreAccessoDB = 1
                ' A failure in step 1 sets ErroreLock; the If just below then skips every other
                ' step, and its Else rolls back with -1.
                Try
                    SQLDReader = Cmd.ExecuteReader()
                Catch Ex As Exception
                    ' Every step's catch follows this same pattern: set the flag, build the
                    ' numbered message, send it through the pipe. Nothing returns early from here;
                    ' the nested Not ErroreLock tests carry the failure down to the matching Else,
                    ' which rolls back.
                    ErroreLock = True
                    ' Example: a failure at step 5 gives "[SPChiamataDisapprovaEChiudi - 0005] - "
                    ' followed by the exception message. Right keeps the last four characters of
                    ' the zero-padded number.
                    StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                    MyPipe.Send(StringaErrore.ToString)
                End Try

                ' The Else of this If is the outermost rollback branch of the procedure and
                ' returns -1 for a failed step 1.
                If Not ErroreLock Then

                    With SQLDReader
                        ' Without a row, NomeServer stays empty and neither the SID nor the login
                        ' is read; the procedure still continues to LX001 with those values.
                        If .HasRows Then
                            .Read()
                            ' Trimmed and upper-cased because it is compared with HomeServer,
                            ' TicketServerLavorazione and TicketServerModifica, which are
                            ' normalised the same way when read.
                            NomeServer = .GetString(0).Trim.ToUpper
                            Try
                                ' A NULL SID comes back as DBNull, which cannot be converted to a
                                ' byte array under Option Strict Off. The catch then substitutes a
                                ' fixed technical SID so the later writes still have an operator.
                                SIDUtenteB = .GetValue(1)
                            Catch Ex As Exception
                                ' SID tecnico da usare in caso di errore
                                SIDUtenteB = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                            End Try
                            ' The login read has its own Try, so a failure here keeps the fixed
                            ' placeholder text and does not affect the SID already read.
                            Try
                                MyLogin = .GetString(2).Trim
                            Catch Ex As Exception
                                MyLogin = "---\---"
                            End Try
                        End If
                        ' The reader must be closed before the next command runs on this
                        ' connection, or ExecuteReader there fails.
                        .Close()
                    End With


                    ' Recupero la connessione per la stored procedure LX001
                    ErroreAccessoDB = 2
                    ' Step 2 only creates and configures the LX001 command. Its parameters are
                    ' added after the flag test below, so a failure here never reaches them.
                    Try
                        ' LX001 is called by name with CommandType.StoredProcedure, so the
                        ' parameters added below are bound by their names @I_P01 to @O_P04 rather
                        ' than by position.
                        Cmd = New SqlClient.SqlCommand("LX001", MyConn)
                        Cmd.CommandType = CommandType.StoredProcedure
                        Cmd.Transaction = Tran

                    Catch ex As Exception
                        ErroreLock = True
                        StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & ex.Message
                        MyPipe.Send(StringaErrore.ToString)
                    End Try

                    ' A failure in step 2 goes to the Else that returns -1 without running LX001
                    ' at all.
                    If Not ErroreLock Then

                        'input
                        NomeParam = "@I_P01"
                        ' Each input is added as int and given a value computed from Adesso. The
                        ' Direction lines that follow restate Input, which is already the default
                        ' for a parameter added this way.
                        ParamNFOrg = Cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        ParamNFOrg.Value = GiornoSettimana
                        ParamNFOrg.Direction = ParameterDirection.Input

                        NomeParam = "@I_P02"
                        ParamSifl = Cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        ParamSifl.Value = MeseCalendario
                        ParamSifl.Direction = ParameterDirection.Input

                        NomeParam = "@I_P03"
                        ParamSifr = Cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        ' The enum member is passed as its integer value, so LX001 receives the
                        ' numeric procedure type.
                        ParamSifr.Value = Tipo
                        ParamSifr.Direction = ParameterDirection.Input

                        'output
                        NomeParam = "@O_P04"
                        ' @O_P04 is the only output read back from LX001. It decides whether the
                        ' procedure continues.
                        ParamNProgrErr = Cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        ' As an output it carries no value in. LX001 fills it, and the CInt below
                        ' reads it only after step 3 has run without error.
                        ParamNProgrErr.Direction = ParameterDirection.Output

                        ' Step 3 runs LX001 inside the transaction. It returns no rows to read, so
                        ' ExecuteNonQuery is enough to execute it and populate the output
                        ' parameter.
                        ErroreAccessoDB = 3
                        Try
                            Cmd.ExecuteNonQuery()
                        Catch Ex As Exception
                            ErroreLock = True
                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                            MyPipe.Send(StringaErrore.ToString)
                        End Try

                        ' When LX001 fails, Codice is never read and the Else further down returns
                        ' -1 instead of -3.
                        If Not ErroreLock Then
                            ' CInt of a NULL output throws, and the catch-all handler returns -1.
                            Codice = CInt(ParamNProgrErr.Value)

                            ' VB applies * before Mod, so the expected value is (year ×
                            ' MOLTIPLICATORE) Mod DIVISORECORRETTO, recomputed from the same
                            ' Adesso used for the inputs.
                            If Codice = DatePart(DateInterval.Year, Adesso) * MOLTIPLICATORE Mod DIVISORECORRETTO Then


                                ' 0) Controllo se la Stored Procedure puo' continuare ad operare,
                                '    ossia se devo ancora aspettare
                                Stringa = "select InAggiornamento from Configurazione"

                                ' Step 4 reads InAggiornamento from Configurazione without any
                                ' filter, so only the first row returned is looked at and any
                                ' further rows are ignored.
                                Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                Cmd.Transaction = Tran

                                ErroreAccessoDB = 4
                                Try
                                    SQLDReader = Cmd.ExecuteReader()
                                Catch Ex As Exception
                                    ErroreLock = True
                                    StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                    MyPipe.Send(StringaErrore.ToString)
                                End Try

                                ' A query that fails to run here returns -1 from its own Else, not
                                ' the -4 used when the flag blocks the procedure.
                                If Not ErroreLock Then
                                    With SQLDReader
                                        If .HasRows Then
                                            .Read()
                                            ' InAggiornamento is read straight into this flag.
                                            ' True means the procedure must not go on yet.
                                            IsErroreSQLMentreLeggoConfigurazione = .GetBoolean(0)
                                        Else
                                            IsErroreSQLMentreLeggoConfigurazione = True
                                        End If
                                        .Close()
                                    End With

                                    If Not IsErroreSQLMentreLeggoConfigurazione Then


                                        ' 1) Leggo l'organizzazione e i server di competenza
                                        SIDOrganizzazioneChiamata = GUID_NULLO

                                        ' Step 5 reads the organisation row. The same
                                        ' SIDOrganizzazione filter, inlined as text, recurs in
                                        ' every later query and write of the procedure.
                                        Stringa = "select SIDOrganizzazione, HomeServer, TicketServerModifica, TicketServerLavorazione, AttivaLogChiamate"
                                        Stringa = Stringa & " from Organizzazioni"
                                        ' A SqlGuid argument that is Null renders as the text
                                        ' Null. SQL Server cannot convert that to
                                        ' uniqueidentifier, so the read fails and the result is
                                        ' -1.
                                        Stringa = Stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"

                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                        Cmd.Transaction = Tran

                                        ErroreAccessoDB = 5

                                        Try
                                            SQLDReader = Cmd.ExecuteReader()
                                        Catch Ex As Exception
                                            ErroreLock = True
                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                            MyPipe.Send(StringaErrore.ToString)
                                        End Try

                                        ' A query that fails to run here returns -1 from its own
                                        ' Else, rather than the -5 used when no organisation row
                                        ' is found.
                                        If Not ErroreLock Then

                                            With SQLDReader
                                                ' No row leaves SIDOrganizzazioneChiamata at
                                                ' GUID_NULLO, AttivaLogChiamate at False and the
                                                ' three server names empty; the comparison below
                                                ' then returns -5 before any of them is used.
                                                If .HasRows Then
                                                    .Read()

                                                    ' Trace of the cursor for this row: 0 is
                                                    ' SIDOrganizzazione, 1 HomeServer, 2
                                                    ' TicketServerModifica, 3 TicketServerLavorazione, 4
                                                    ' AttivaLogChiamate.
                                                    Progressivo = 0

                                                    SIDOrganizzazioneChiamata = .GetGuid(Progressivo)
                                                    Progressivo = Progressivo + 1
                                                    ' GetString throws on a NULL column. A NULL
                                                    ' HomeServer, TicketServerModifica or
                                                    ' TicketServerLavorazione therefore ends in the
                                                    ' catch-all handler with -1.
                                                    HomeServer = .GetString(Progressivo).Trim.ToUpper
                                                    Progressivo = Progressivo + 1
                                                    TicketServerModifica = .GetString(Progressivo).Trim.ToUpper
                                                    Progressivo = Progressivo + 1
                                                    TicketServerLavorazione = .GetString(Progressivo).Trim.ToUpper
                                                    Progressivo = Progressivo + 1
                                                    ' A NULL AttivaLogChiamate throws in GetBoolean, and
                                                    ' the catch-all handler returns -1.
                                                    AttivaLogChiamate = .GetBoolean(Progressivo)

                                                End If
                                                .Close()
                                            End With

                                            ' Compares the GUID read back with the argument. Only
                                            ' a matching Organizzazioni row lets the procedure go
                                            ' on to the home-server test and the solution checks.
                                            If SIDOrganizzazioneChiamata = SIDOrganizzazione Then

                                                ' A blank HomeServer lets any server run the
                                                ' procedure. Otherwise only the named server may.
                                                If HomeServer = NomeServer Or HomeServer.Trim = "" Then


                                                    ' 2) verifico validita' soluzioni in TTK_LIV1

                                                    SIDOrganizzazioneChiamata = GUID_NULLO

                                                    ' Step 6 checks only existence. The query returns
                                                    ' the organisation column, and any returned row is
                                                    ' enough to pass the level 1 test.
                                                    Stringa = "select SIDOrganizzazione"
                                                    Stringa = Stringa & "  from TipiSoluzione1"
                                                    Stringa = Stringa & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                    ' Level 1 must exist for the organisation.
                                                    Stringa = Stringa & "    and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString() & "'"

                                                    Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                    Cmd.Transaction = Tran

                                                    ErroreAccessoDB = 6

                                                    Try
                                                        SQLDReader = Cmd.ExecuteReader()
                                                    Catch Ex As Exception
                                                        ErroreLock = True
                                                        StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                        MyPipe.Send(StringaErrore.ToString)
                                                    End Try

                                                    ' A query that fails to run here returns -1 from its
                                                    ' own Else, rather than the -248 used for an unknown
                                                    ' level 1 type.
                                                    If Not ErroreLock Then

                                                        With SQLDReader
                                                            If .HasRows Then
                                                                .Read()
                                                                ' Only the first row's organisation is kept;
                                                                ' additional matching rows make no difference to the
                                                                ' outcome.
                                                                SIDOrganizzazioneChiamata = .GetGuid(0)
                                                            End If
                                                            .Close()
                                                        End With

                                                        If SIDOrganizzazioneChiamata = SIDOrganizzazione Then


                                                            ' 3) verifico validita' soluzioni in TTK_LIV2
                                                            SIDOrganizzazioneChiamata = GUID_NULLO

                                                            ' Step 7 repeats the existence test for level 2,
                                                            ' after the marker has been reset to GUID_NULLO on
                                                            ' the line above so a leftover value from step 6
                                                            ' cannot pass this check.
                                                            Stringa = "select SIDOrganizzazione"
                                                            Stringa = Stringa & "  from TipiSoluzione2"
                                                            Stringa = Stringa & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                            ' Level 2 is looked up under the level 1 it was
                                                            ' given with, so a level 2 type belonging to a
                                                            ' different level 1 type fails.
                                                            Stringa = Stringa & "    and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString() & "'"
                                                            Stringa = Stringa & "    and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString() & "'"

                                                            Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                            Cmd.Transaction = Tran

                                                            ErroreAccessoDB = 7

                                                            Try
                                                                SQLDReader = Cmd.ExecuteReader()
                                                            Catch Ex As Exception
                                                                ErroreLock = True
                                                                StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                MyPipe.Send(StringaErrore.ToString)
                                                            End Try

                                                            ' A query that fails to run here returns -1 from its
                                                            ' own Else, rather than the -249 used when the level
                                                            ' 2 type is not found.
                                                            If Not ErroreLock Then

                                                                With SQLDReader
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        SIDOrganizzazioneChiamata = .GetGuid(0)
                                                                    End If
                                                                    .Close()
                                                                End With

                                                                If SIDOrganizzazioneChiamata = SIDOrganizzazione Then


                                                                    ' 4) verifico validita' soluzioni in TTK_LIV3
                                                                    SIDOrganizzazioneChiamata = GUID_NULLO

                                                                    ' Step 8 completes the solution chain. Once it
                                                                    ' passes, the three solution types given by the
                                                                    ' caller are known to exist together, in this order,
                                                                    ' for this organisation.
                                                                    Stringa = "select SIDOrganizzazione"
                                                                    Stringa = Stringa & "  from TipiSoluzione3"
                                                                    Stringa = Stringa & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                    ' Level 3 is checked against the full chain of level
                                                                    ' 1 and level 2.
                                                                    Stringa = Stringa & "    and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString() & "'"
                                                                    Stringa = Stringa & "    and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString() & "'"
                                                                    Stringa = Stringa & "    and SIDTipoSoluzione3 = '" & SIDTipoSoluzione3.ToString() & "'"

                                                                    Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                    Cmd.Transaction = Tran

                                                                    ErroreAccessoDB = 8

                                                                    Try
                                                                        SQLDReader = Cmd.ExecuteReader()
                                                                    Catch Ex As Exception
                                                                        ErroreLock = True
                                                                        StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                        MyPipe.Send(StringaErrore.ToString)
                                                                    End Try

                                                                    ' A query that fails to run here returns -1 from its
                                                                    ' own Else, rather than the -250 used when the level
                                                                    ' 3 type is not found.
                                                                    If Not ErroreLock Then

                                                                        With SQLDReader
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                SIDOrganizzazioneChiamata = .GetGuid(0)
                                                                            End If
                                                                            .Close()
                                                                        End With

                                                                        If SIDOrganizzazioneChiamata = SIDOrganizzazione Then


                                                                            ' 5) rileggo la chiamata da aggiornare
                                                                            SIDOrganizzazioneChiamata = GUID_NULLO

                                                                            ' Step 9 rereads the ticket inside the transaction:
                                                                            ' sixteen columns in a fixed order that the Get
                                                                            ' calls below follow one by one, from
                                                                            ' SIDOrganizzazione at position 0 to the dependency
                                                                            ' result at position 15.
                                                                            Stringa = "select SIDOrganizzazione, DataModifica, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                            Stringa = Stringa & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                            Stringa = Stringa & "   DataLavorazioneCorrente, UltimoProgressivoLavorazione, NoteSoluzione,"
                                                                            Stringa = Stringa & "   UltimoProgressivoModifica, UltimoProgressivoLogStatoEAssegnazioni,"
                                                                            ' Status and dependency state are computed in the
                                                                            ' same statement, inside the transaction, so they
                                                                            ' describe the row exactly as read.
                                                                            Stringa = Stringa & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
                                                                            Stringa = Stringa & "   dbo.FNIsTicketActivelyDepending(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                                            Stringa = Stringa & " from StoricoChiamate"
                                                                            ' The four key values, organisation, call type, year
                                                                            ' and number, identify the one ticket that every
                                                                            ' later update and log row refers to.
                                                                            Stringa = Stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                            Stringa = Stringa & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                            Stringa = Stringa & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                            Stringa = Stringa & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                            Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                            Cmd.Transaction = Tran

                                                                            ErroreAccessoDB = 9

                                                                            Try
                                                                                SQLDReader = Cmd.ExecuteReader()
                                                                            Catch Ex As Exception
                                                                                ErroreLock = True
                                                                                StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                            End Try

                                                                            ' A query that fails to run here returns -1 from its
                                                                            ' own Else, as distinct from finding no ticket row,
                                                                            ' which returns -86.
                                                                            If Not ErroreLock Then

                                                                                With SQLDReader
                                                                                    ' No row leaves the marker at GUID_NULLO and every
                                                                                    ' field below at its default; the comparison that
                                                                                    ' follows returns -86 before any of those defaults
                                                                                    ' is used.
                                                                                    If .HasRows Then
                                                                                        .Read()

                                                                                        Progressivo = 0

                                                                                        ' Columns 0 to 7 are read with GetGuid and
                                                                                        ' GetDateTime, which throw on NULL, so the
                                                                                        ' organisation, DataModifica, the three problem
                                                                                        ' types, the two group types and the support group
                                                                                        ' must all be non-NULL for the call to go on.
                                                                                        SIDOrganizzazioneChiamata = .GetGuid(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        DataModificaTicket = .GetDateTime(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        SIDTipoProblema1 = .GetGuid(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        SIDTipoProblema2 = .GetGuid(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        SIDTipoProblema3 = .GetGuid(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        SIDTipoGruppoSupporto1 = .GetGuid(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        SIDTipoGruppoSupporto2 = .GetGuid(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        SIDGruppoSupporto = .GetGuid(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        Try
                                                                                            ' A NULL assigned operator arrives as DBNull and
                                                                                            ' cannot be converted, so it is stored as Nothing.
                                                                                            ' That value is later written to the status log as
                                                                                            ' the assigned operator.
                                                                                            SIDUtenteAssegnante = .GetValue(Progressivo)
                                                                                        Catch ex As Exception
                                                                                            SIDUtenteAssegnante = Nothing
                                                                                        End Try
                                                                                        Progressivo = Progressivo + 1
                                                                                        Try
                                                                                            DataLavorazioneCorrenteSuTicket = .GetDateTime(Progressivo)
                                                                                        Catch ex As Exception
                                                                                            ' DATA_DUMMY marks "no open work period". It makes
                                                                                            ' both the closing of the work period and its log
                                                                                            ' row be skipped.
                                                                                            DataLavorazioneCorrenteSuTicket = DATA_DUMMY
                                                                                        End Try
                                                                                        Progressivo = Progressivo + 1
                                                                                        ' UltimoProgressivoLavorazione identifies the open
                                                                                        ' work period to close in step 12. A NULL here
                                                                                        ' throws and returns -1.
                                                                                        NumeroProgressivoLavorazioneDB = .GetInt32(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        Try
                                                                                            ' NULL notes are read as an empty string, so the
                                                                                            ' comparison before step 23 treats a ticket with no
                                                                                            ' notes the same as one with blank notes.
                                                                                            NoteSoluzioneTicket = .GetString(Progressivo).Trim
                                                                                        Catch ex As Exception
                                                                                            NoteSoluzioneTicket = ""
                                                                                        End Try
                                                                                        Progressivo = Progressivo + 1
                                                                                        ' Columns 12 and 13 are the two log counters. Both
                                                                                        ' are read with GetInt32 and must be non-NULL int
                                                                                        ' values, or the catch-all handler returns -1.
                                                                                        UltimoProgressivoModifica = .GetInt32(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        NumeroProgressivoLogStatoEAssegnazioni = .GetInt32(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        ' FNTicketStatus must return a tinyint. GetByte
                                                                                        ' throws on any other type or on NULL.
                                                                                        StatoTicket = .GetByte(Progressivo)
                                                                                        Progressivo = Progressivo + 1
                                                                                        ' Column 15, the dependency result, must be a
                                                                                        ' non-NULL bit for GetBoolean to succeed.
                                                                                        IsBloccatoDalleDipendenze = .GetBoolean(Progressivo)

                                                                                    End If
                                                                                    .Close()
                                                                                End With

                                                                                ' The same marker test used in steps 5 to 8; here it
                                                                                ' means the ticket row with the four key values
                                                                                ' exists.
                                                                                If SIDOrganizzazioneChiamata = SIDOrganizzazione Then

                                                                                    ' The last modification must be strictly earlier
                                                                                    ' than Adesso.
                                                                                    If DataModificaTicket < Adesso Then


                                                                                        ' 6) verifico che sia attiva in approvazione
                                                                                        If StatoTicket = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Or _
                                                                                            StatoTicket = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or _
                                                                                          StatoTicket = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Then

                                                                                            If Not IsBloccatoDalleDipendenze Then


                                                                                                'verifico che l'operatore che ci lavora ha ancora i diritti di cambiare almeno uno
                                                                                                '   dei campi che ho intenzione di cambiare
                                                                                                If (Not ProblemaEAllarmeStessoOperatore) Or (ProblemaEAllarmeStessoOperatore And (BinaryToString(SIDUtenteAssegnante) = BinaryToString(SIDUtenteB))) Then


                                                                                                    ' The counter rises by exactly one per call, and
                                                                                                    ' only when logging is on. Every log row written
                                                                                                    ' below uses this same number. Example: a stored 7
                                                                                                    ' becomes 8 in the ticket row, in
                                                                                                    ' StoricoChiamateLogModifiche and in every per-field
                                                                                                    ' row. With logging off, the unchanged value is
                                                                                                    ' written back by the update.
                                                                                                    If AttivaLogChiamate Then UltimoProgressivoModifica = UltimoProgressivoModifica + 1

                                                                                                    ' Reset before the step 10 read, so the total only
                                                                                                    ' becomes positive when that read returns a positive
                                                                                                    ' value.
                                                                                                    NumeroProgressivoModificheEffettuate = 0

                                                                                                    ' Sums the function's authorisation result, cast to
                                                                                                    ' int, over every support-group row of the caller in
                                                                                                    ' this organisation. The ticket's problem types are
                                                                                                    ' fixed, while the group columns come from each row.
                                                                                                    ' A total above zero means at least one of the
                                                                                                    ' caller's groups may approve.
                                                                                                    Stringa = "select sum(cast(dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                                                                                                    ' The three problem types are inlined as quoted
                                                                                                    ' literals, while the three group arguments are
                                                                                                    ' column names, so the function is evaluated once
                                                                                                    ' for each GruppiSupportoOperatori row. Example:
                                                                                                    ' three rows whose results cast to 1, 0 and 1 give a
                                                                                                    ' total of 2 and pass, while three zeros give 0 and
                                                                                                    ' return -383.
                                                                                                    Stringa = Stringa & "'" & SIDTipoProblema1.ToString() & "',"
                                                                                                    Stringa = Stringa & "'" & SIDTipoProblema2.ToString() & "',"
                                                                                                    Stringa = Stringa & "'" & SIDTipoProblema3.ToString() & "',"
                                                                                                    Stringa = Stringa & " SIDTipoGruppoSupporto1,"
                                                                                                    Stringa = Stringa & " SIDTipoGruppoSupporto2,"
                                                                                                    Stringa = Stringa & " SIDGruppoSupporto) as int))"
                                                                                                    Stringa = Stringa & " from GruppiSupportoOperatori"
                                                                                                    ' Only rows of this organisation whose
                                                                                                    ' SIDOperatoreNT equals the caller's SID count
                                                                                                    ' toward the total.
                                                                                                    Stringa = Stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                                                    ' The caller's SID is written into the query as a
                                                                                                    ' binary SQL literal.
                                                                                                    Stringa = Stringa & "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SIDUtenteB)

                                                                                                    Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                    Cmd.Transaction = Tran

                                                                                                    ErroreAccessoDB = 10

                                                                                                    Try
                                                                                                        SQLDReader = Cmd.ExecuteReader()
                                                                                                    Catch Ex As Exception
                                                                                                        ErroreLock = True
                                                                                                        StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                        MyPipe.Send(StringaErrore.ToString)
                                                                                                    End Try

                                                                                                    ' A query that fails to run here returns -1 from its
                                                                                                    ' own Else, rather than the -383 used when no group
                                                                                                    ' authorises approval.
                                                                                                    If Not ErroreLock Then

                                                                                                        With SQLDReader
                                                                                                            If .HasRows Then
                                                                                                                .Read()
                                                                                                                Try
                                                                                                                    ' An empty row set still gives one row with a NULL
                                                                                                                    ' sum. GetInt32 then throws and the catch turns it
                                                                                                                    ' into 0, which leads to -383.
                                                                                                                    NumeroProgressivoModificheEffettuate = .GetInt32(0)
                                                                                                                Catch Ex As Exception
                                                                                                                    NumeroProgressivoModificheEffettuate = 0
                                                                                                                End Try
                                                                                                            End If
                                                                                                            .Close()
                                                                                                        End With

                                                                                                        ' Being allowed to approve is required before the
                                                                                                        ' separate disapproval check, and both must pass.
                                                                                                        If NumeroProgressivoModificheEffettuate > 0 Then

                                                                                                            'verifico che l'operatore che ci lavora ha anche i diritti di cambiare almeno uno
                                                                                                            '   dei campi di soluzione che sto attualmente disapprovando
                                                                                                            Stringa = "select dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione('" & SIDOrganizzazione.ToString() & "',"
                                                                                                            ' Step 11 selects one scalar function call with no
                                                                                                            ' table, so it returns exactly one row whenever it
                                                                                                            ' runs.
                                                                                                            Stringa = Stringa & "'" & SIDTipoProblema1.ToString() & "',"
                                                                                                            Stringa = Stringa & "'" & SIDTipoProblema2.ToString() & "',"
                                                                                                            Stringa = Stringa & "'" & SIDTipoProblema3.ToString() & "',"
                                                                                                            ' Unlike step 10, the three new solution types are
                                                                                                            ' passed as well, so the function's result is
                                                                                                            ' computed from the solution being set together with
                                                                                                            ' the ticket's problem types.
                                                                                                            Stringa = Stringa & "'" & SIDTipoSoluzione1.ToString() & "',"
                                                                                                            Stringa = Stringa & "'" & SIDTipoSoluzione2.ToString() & "',"
                                                                                                            Stringa = Stringa & "'" & SIDTipoSoluzione3.ToString() & "')"

                                                                                                            Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                            Cmd.Transaction = Tran

                                                                                                            ErroreAccessoDB = 11

                                                                                                            Try
                                                                                                                SQLDReader = Cmd.ExecuteReader()
                                                                                                            Catch Ex As Exception
                                                                                                                ErroreLock = True
                                                                                                                StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                            End Try

                                                                                                            ' A query that fails to run here returns -1 from its
                                                                                                            ' own Else, rather than the -390 used when the
                                                                                                            ' function refuses the disapproval.
                                                                                                            If Not ErroreLock Then

                                                                                                                With SQLDReader
                                                                                                                    If .HasRows Then
                                                                                                                        .Read()
                                                                                                                        ' A NULL result from the disapproval function throws
                                                                                                                        ' in GetBoolean and returns -1.
                                                                                                                        IsPermessoDisapprovazioneSuChiamata = .GetBoolean(0)
                                                                                                                    End If
                                                                                                                    .Close()
                                                                                                                End With

                                                                                                                If IsPermessoDisapprovazioneSuChiamata Then

                                                                                                                    'se arrivo qui l'operatore puo' chiudere la chiamata

                                                                                                                    ErroreLavorazione = False

                                                                                                                    ' The work period is closed only when one is open.
                                                                                                                    If DataLavorazioneCorrenteSuTicket <> DATA_DUMMY Then

                                                                                                                        ' The open work period can be closed only on the
                                                                                                                        ' server recorded as handling the work.
                                                                                                                        If TicketServerLavorazione.Trim.ToUpper = NomeServer.Trim.ToUpper Then

                                                                                                                            ' Step 12 gives the open work period Adesso as its
                                                                                                                            ' end. The affected-row count is not examined, so a
                                                                                                                            ' period key that matches no row changes nothing and
                                                                                                                            ' the procedure still continues to the ticket
                                                                                                                            ' update.
                                                                                                                            Stringa = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                            Stringa = Stringa & " set DataFineLavorazione = " & TimeToSQLString(Adesso)
                                                                                                                            Stringa = Stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                                                                            Stringa = Stringa & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'"
                                                                                                                            Stringa = Stringa & "   and AnnoRiferimento = " & AnnoRiferimento.ToString()
                                                                                                                            Stringa = Stringa & "   and NumeroChiamata = " & NumeroChiamata.ToString()
                                                                                                                            ' Ends the period numbered by
                                                                                                                            ' UltimoProgressivoLavorazione, using the same
                                                                                                                            ' Adesso as the closing date.
                                                                                                                            Stringa = Stringa & "   and ProgressivoLavorazione = " & NumeroProgressivoLavorazioneDB

                                                                                                                            Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                            Cmd.Transaction = Tran

                                                                                                                            ErroreAccessoDB = 12
                                                                                                                            Try
                                                                                                                                Cmd.ExecuteNonQuery()
                                                                                                                            Catch Ex As Exception
                                                                                                                                ErroreLock = True
                                                                                                                                StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try

                                                                                                                            ' A failure in step 12 returns -1. ErroreLavorazione
                                                                                                                            ' then skips the ticket update, and the rollback
                                                                                                                            ' that follows keeps this code.
                                                                                                                            If ErroreLock Then
                                                                                                                                ErroreLavorazione = True
                                                                                                                                Ritorno = -1
                                                                                                                            End If

                                                                                                                        Else
                                                                                                                            ' il lavoro in corso e' su un altro server
                                                                                                                            ErroreLavorazione = True
                                                                                                                            ' Returns -302 when a work period is open but
                                                                                                                            ' TicketServerLavorazione names a different server.
                                                                                                                            ' ErroreLavorazione stops the ticket update, and the
                                                                                                                            ' rollback below keeps this code.
                                                                                                                            Ritorno = -302
                                                                                                                        End If


                                                                                                                    End If

                                                                                                                    ' True only when no work period was open, or when
                                                                                                                    ' step 12 succeeded on the server that handles the
                                                                                                                    ' work.
                                                                                                                    If Not ErroreLavorazione Then
                                                                                                                        ' modifico la chiamata sul DB
                                                                                                                        Stringa = "update StoricoChiamate"
                                                                                                                        ' One update records the disapproval
                                                                                                                        ' (SwChiamataApprovata = 0) and the closing. Both
                                                                                                                        ' use the same operator and instant, and the current
                                                                                                                        ' work date is cleared.
                                                                                                                        Stringa = Stringa & " set DataApprovazione = " & TimeToSQLString(Adesso) & ","
                                                                                                                        ' The caller's SID from step 1 is recorded as
                                                                                                                        ' approving operator here and as closing operator a
                                                                                                                        ' few columns below, so both roles always name the
                                                                                                                        ' same operator.
                                                                                                                        Stringa = Stringa & "   SIDOperatoreApprovazione = " & Funzioni_di_conversione.BinaryToSQLString(SIDUtenteB) & ","
                                                                                                                        Stringa = Stringa & "   SwChiamataApprovata = 0,"
                                                                                                                        ' DataModifica becomes Adesso; this is the value a
                                                                                                                        ' later call's step 9 reads and compares with its
                                                                                                                        ' own Adesso.
                                                                                                                        Stringa = Stringa & "   DataModifica = " & TimeToSQLString(Adesso) & ","
                                                                                                                        Stringa = Stringa & "   DataChiusura = " & TimeToSQLString(Adesso) & ","
                                                                                                                        Stringa = Stringa & "   SIDOperatoreChiusura = " & Funzioni_di_conversione.BinaryToSQLString(SIDUtenteB) & ","
                                                                                                                        ' The solution types written here are exactly the
                                                                                                                        ' ones validated in steps 6 to 8 and authorised in
                                                                                                                        ' step 11.
                                                                                                                        Stringa = Stringa & "   SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString() & "',"
                                                                                                                        Stringa = Stringa & "   SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString() & "',"
                                                                                                                        Stringa = Stringa & "   SIDTipoSoluzione3 = '" & SIDTipoSoluzione3.ToString() & "',"
                                                                                                                        ' The notes go in as a parameter while the other
                                                                                                                        ' values are inlined as literals. This keeps any
                                                                                                                        ' quote inside the free text out of the statement.
                                                                                                                        Stringa = Stringa & "   NoteSoluzione = @NoteSoluzione,"
                                                                                                                        ' DataLavorazioneCorrente is cleared whether or not
                                                                                                                        ' a work period was open before the update.
                                                                                                                        Stringa = Stringa & "   DataLavorazioneCorrente = null,"
                                                                                                                        ' Inlined as a number. It is the same value later
                                                                                                                        ' used as ProgressivoModifica by the log rows of
                                                                                                                        ' steps 16 to 24.
                                                                                                                        Stringa = Stringa & "   UltimoProgressivoModifica = " & UltimoProgressivoModifica
                                                                                                                        ' The same four-part key as the step 9 read, so the
                                                                                                                        ' update touches the row that was checked.
                                                                                                                        Stringa = Stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                                                                        Stringa = Stringa & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'"
                                                                                                                        Stringa = Stringa & "   and AnnoRiferimento = " & AnnoRiferimento.ToString()
                                                                                                                        Stringa = Stringa & "   and NumeroChiamata = " & NumeroChiamata.ToString()

                                                                                                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                        Cmd.Transaction = Tran
                                                                                                                        ' Size -1 is nvarchar(max), matching the SqlFacet
                                                                                                                        ' MaxSize of -1 on the argument, so long notes are
                                                                                                                        ' not cut.
                                                                                                                        Cmd.Parameters.Add("@NoteSoluzione", SqlDbType.NVarChar, -1).Value = If(NoteSoluzione.IsNull, CObj(DBNull.Value), NoteSoluzione.Value)

                                                                                                                        ' Step 13 is the one write that every successful
                                                                                                                        ' call makes; all log rows depend on it having
                                                                                                                        ' succeeded first.
                                                                                                                        ErroreAccessoDB = 13
                                                                                                                        Try
                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                        Catch Ex As Exception
                                                                                                                            ErroreLock = True
                                                                                                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                        End Try

                                                                                                                        ' A failed step 13 goes to the Else that rolls back
                                                                                                                        ' with -1. That rollback also undoes the period end
                                                                                                                        ' of step 12, if it was written.
                                                                                                                        If Not ErroreLock Then


                                                                                                                            ' modifico il log sul DB
                                                                                                                            If AttivaLogChiamate Then

                                                                                                                                ' Log rows may only be written on the server named
                                                                                                                                ' in TicketServerModifica.
                                                                                                                                If TicketServerModifica.Trim.ToUpper = NomeServer.Trim.ToUpper Then

                                                                                                                                    ' aggiorno il log di stato e assegnazioni
                                                                                                                                    StatoTicketAggiornato = Tran_LeggiStatoChiamata(MyConn, Tran, _
                                                                                                                                                          SIDOrganizzazione, _
                                                                                                                                                          SIDTipoChiamata, _
                                                                                                                                                          AnnoRiferimento, _
                                                                                                                                                          NumeroChiamata)

                                                                                                                                    ' The status counter and the status log row change
                                                                                                                                    ' only when the status really changed.
                                                                                                                                    If StatoTicket <> StatoTicketAggiornato Then
                                                                                                                                        ' Step 14 moves the status log counter on the ticket
                                                                                                                                        ' row, in a separate update from the main one of
                                                                                                                                        ' step 13.
                                                                                                                                        Stringa = "update StoricoChiamate"
                                                                                                                                        ' Example: a stored counter of 3 becomes 4, and 4 is
                                                                                                                                        ' also the Progressivo of the inserted log row. The
                                                                                                                                        ' two must stay equal.
                                                                                                                                        Stringa = Stringa & " set UltimoProgressivoLogStatoEAssegnazioni = " & (NumeroProgressivoLogStatoEAssegnazioni + 1).ToString()
                                                                                                                                        Stringa = Stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                                                                                        Stringa = Stringa & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString() & "'"
                                                                                                                                        Stringa = Stringa & "   and AnnoRiferimento = " & AnnoRiferimento.ToString()
                                                                                                                                        Stringa = Stringa & "   and NumeroChiamata = " & NumeroChiamata.ToString()

                                                                                                                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                        Cmd.Transaction = Tran

                                                                                                                                        ErroreAccessoDB = 14

                                                                                                                                        Try
                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                        Catch Ex As Exception
                                                                                                                                            ErroreLock = True
                                                                                                                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try

                                                                                                                                        ' When step 14 fails, the insert is skipped and the
                                                                                                                                        ' Else below supplies the -1 code, since that step's
                                                                                                                                        ' catch does not set it.
                                                                                                                                        If Not ErroreLock Then

                                                                                                                                            ' Step 15 inserts the status log row. Its
                                                                                                                                            ' Progressivo equals the counter just written in
                                                                                                                                            ' step 14, so the ticket's counter always names its
                                                                                                                                            ' latest status log row.
                                                                                                                                            Stringa = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                            Stringa = Stringa & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                            Stringa = Stringa & "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                                                            Stringa = Stringa & "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                            Stringa = Stringa & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                            Stringa = Stringa & " values('" & SIDOrganizzazione.ToString() & "',"
                                                                                                                                            Stringa = Stringa & "'" & SIDTipoChiamata.ToString() & "',"
                                                                                                                                            Stringa = Stringa & AnnoRiferimento.ToString() & ","
                                                                                                                                            Stringa = Stringa & NumeroChiamata.ToString() & ","
                                                                                                                                            Stringa = Stringa & (NumeroProgressivoLogStatoEAssegnazioni + 1).ToString() & ","
                                                                                                                                            ' The status is recomputed inside the insert, after
                                                                                                                                            ' the update, so it records the new status.
                                                                                                                                            Stringa = Stringa & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString() & "',"
                                                                                                                                            Stringa = Stringa & "'" & SIDTipoChiamata.ToString() & "',"
                                                                                                                                            Stringa = Stringa & AnnoRiferimento.ToString() & ","
                                                                                                                                            Stringa = Stringa & NumeroChiamata.ToString() & "),"
                                                                                                                                            Stringa = Stringa & "'" & SIDTipoGruppoSupporto1.ToString() & "',"
                                                                                                                                            Stringa = Stringa & "'" & SIDTipoGruppoSupporto2.ToString() & "',"
                                                                                                                                            Stringa = Stringa & "'" & SIDGruppoSupporto.ToString() & "',"
                                                                                                                                            ' The assigned operator and the groups are the
                                                                                                                                            ' values read before the update, and this procedure
                                                                                                                                            ' does not change them.
                                                                                                                                            Stringa = Stringa & BinaryToSQLString(SIDUtenteAssegnante) & ","
                                                                                                                                            ' Adesso and the caller's SID record when and by
                                                                                                                                            ' whom the status changed, matching the DataModifica
                                                                                                                                            ' written to the ticket in step 13.
                                                                                                                                            Stringa = Stringa & TimeToSQLString(Adesso) & ","
                                                                                                                                            Stringa = Stringa & BinaryToSQLString(SIDUtenteB) & ")"

                                                                                                                                            Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                            Cmd.Transaction = Tran

                                                                                                                                            ErroreAccessoDB = 15

                                                                                                                                            Try
                                                                                                                                                Cmd.ExecuteNonQuery()
                                                                                                                                            Catch Ex As Exception
                                                                                                                                                ErroreLock = True
                                                                                                                                                ' Unlike the catches of steps 12 to 14, which leave
                                                                                                                                                ' Ritorno to code outside them, this catch and those
                                                                                                                                                ' of steps 16 to 24 set -1 themselves.
                                                                                                                                                Ritorno = -1
                                                                                                                                                StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                                            End Try

                                                                                                                                        Else
                                                                                                                                            ' The catch for step 14 does not set Ritorno, so it
                                                                                                                                            ' is set to -1 here before the rollback.
                                                                                                                                            Ritorno = -1
                                                                                                                                        End If

                                                                                                                                    End If

                                                                                                                                    ' Runs whether or not the status changed, as long as
                                                                                                                                    ' no earlier write has failed, so every logged call
                                                                                                                                    ' gets exactly one header row.
                                                                                                                                    If Not ErroreLock Then

                                                                                                                                        ' aggiungo log di modifiche al DB
                                                                                                                                        Stringa = "insert into StoricoChiamateLogModifiche"
                                                                                                                                        ' One header row per call, keyed by
                                                                                                                                        ' UltimoProgressivoModifica. The per-field rows that
                                                                                                                                        ' follow share this number.
                                                                                                                                        Stringa = Stringa & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                        Stringa = Stringa & " DataModifica, SIDOperatoreModifica)"
                                                                                                                                        Stringa = Stringa & " values('" & SIDOrganizzazione.ToString() & "',"
                                                                                                                                        Stringa = Stringa & "'" & SIDTipoChiamata.ToString() & "',"
                                                                                                                                        Stringa = Stringa & AnnoRiferimento.ToString() & ", " & NumeroChiamata.ToString() & ", "
                                                                                                                                        Stringa = Stringa & UltimoProgressivoModifica & ","
                                                                                                                                        Stringa = Stringa & TimeToSQLString(Adesso) & ","
                                                                                                                                        Stringa = Stringa & BinaryToSQLString(SIDUtenteB) & ")"

                                                                                                                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                        Cmd.Transaction = Tran

                                                                                                                                        ErroreAccessoDB = 16

                                                                                                                                        Try
                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                        Catch Ex As Exception
                                                                                                                                            ErroreLock = True
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    ' The status field row is written only when the
                                                                                                                                    ' status changed, with old and new values as their
                                                                                                                                    ' byte numbers in text.
                                                                                                                                    If Not ErroreLock AndAlso StatoTicket <> StatoTicketAggiornato Then

                                                                                                                                        ' aggiungo log di modifiche sotto forma di SQL
                                                                                                                                        Stringa = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                                                              AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                              UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoStatusChiamata, _
                                                                                                                                                                              CByte(StatoTicket).ToString(), CByte(StatoTicketAggiornato).ToString())

                                                                                                                                        ' StringaModificaChiamataTesto returns the SQL text
                                                                                                                                        ' of one per-field log row for the given field code
                                                                                                                                        ' and old and new values; the command runs that text
                                                                                                                                        ' as it is.
                                                                                                                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                        Cmd.Transaction = Tran

                                                                                                                                        ErroreAccessoDB = 17

                                                                                                                                        Try
                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                        Catch Ex As Exception
                                                                                                                                            ErroreLock = True
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    ' The old approval date is given as DATA_DUMMY, the
                                                                                                                                    ' same no-date marker used for the work date.
                                                                                                                                    If Not ErroreLock Then

                                                                                                                                        ' aggiungo log di modifiche sotto forma di SQL
                                                                                                                                        Stringa = StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                                                              AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                              UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataApprovazione, _
                                                                                                                                                                              DATA_DUMMY, Adesso)

                                                                                                                                        ' The date builder is used for date fields and its
                                                                                                                                        ' SQL text is run the same way as the text variant;
                                                                                                                                        ' here the new value is Adesso, the same instant
                                                                                                                                        ' written as DataApprovazione.
                                                                                                                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                        Cmd.Transaction = Tran

                                                                                                                                        ErroreAccessoDB = 18

                                                                                                                                        Try
                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                        Catch Ex As Exception
                                                                                                                                            ErroreLock = True
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    If Not ErroreLock Then

                                                                                                                                        ' aggiungo log di modifiche sotto forma di SQL
                                                                                                                                        Stringa = StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                                                              AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                              UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatoreApprovazione, _
                                                                                                                                                                              Nothing, SIDUtenteB)

                                                                                                                                        ' Nothing is passed as the old approving operator;
                                                                                                                                        ' the value stored before the update is not read in
                                                                                                                                        ' step 9.
                                                                                                                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                        Cmd.Transaction = Tran

                                                                                                                                        ErroreAccessoDB = 19

                                                                                                                                        Try
                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                        Catch Ex As Exception
                                                                                                                                            ErroreLock = True
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    ' Steps 20 to 22 log each solution level with the
                                                                                                                                    ' GUID_NULLO text as old value, since the ticket's
                                                                                                                                    ' previous solution types are not read in step 9.
                                                                                                                                    ' The new values are those written in step 13.
                                                                                                                                    If Not ErroreLock Then

                                                                                                                                        ' aggiungo log di modifiche al DB
                                                                                                                                        Stringa = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                                                              AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                              UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione1, _
                                                                                                                                                                              GUID_NULLO.ToString, SIDTipoSoluzione1.ToString)

                                                                                                                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                        Cmd.Transaction = Tran

                                                                                                                                        ErroreAccessoDB = 20

                                                                                                                                        Try
                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                        Catch Ex As Exception
                                                                                                                                            ErroreLock = True
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    If Not ErroreLock Then

                                                                                                                                        ' aggiungo log di modifiche al DB
                                                                                                                                        Stringa = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                                                              AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                              UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione2, _
                                                                                                                                                                              GUID_NULLO.ToString, SIDTipoSoluzione2.ToString)

                                                                                                                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                        Cmd.Transaction = Tran

                                                                                                                                        ErroreAccessoDB = 21

                                                                                                                                        Try
                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                        Catch Ex As Exception
                                                                                                                                            ErroreLock = True
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    If Not ErroreLock Then

                                                                                                                                        ' aggiungo log di modifiche al DB
                                                                                                                                        Stringa = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                                                              AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                              UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione3, _
                                                                                                                                                                              GUID_NULLO.ToString, SIDTipoSoluzione3.ToString)

                                                                                                                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                        Cmd.Transaction = Tran

                                                                                                                                        ErroreAccessoDB = 22

                                                                                                                                        Try
                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                        Catch Ex As Exception
                                                                                                                                            ErroreLock = True
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    ' The stored notes serve only for this comparison,
                                                                                                                                    ' made after trimming both sides. The logged old
                                                                                                                                    ' value is an empty string.
                                                                                                                                    If Not ErroreLock AndAlso NoteSoluzioneTicket.ToString().Trim() <> If(NoteSoluzione.IsNull, "", NoteSoluzione.Value).Trim() Then

                                                                                                                                        ' aggiungo log di modifiche al DB Note Soluzione
                                                                                                                                        Stringa = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                                                              AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                              UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoNoteSoluzione, _
                                                                                                                                                                              "", If(NoteSoluzione.IsNull, "", NoteSoluzione.Value).Trim())

                                                                                                                                        ' Example of the comparison above: stored notes
                                                                                                                                        ' "Done " and new notes " Done" are equal after
                                                                                                                                        ' trimming, so no row is written; a NULL
                                                                                                                                        ' NoteSoluzione argument counts as an empty string
                                                                                                                                        ' on both the comparison and the logged new value.
                                                                                                                                        Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                        Cmd.Transaction = Tran

                                                                                                                                        ErroreAccessoDB = 23
                                                                                                                                        Try
                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                        Catch Ex As Exception
                                                                                                                                            ErroreLock = True
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    If Not ErroreLock Then

                                                                                                                                        ' Logged only when a work period was open. The new
                                                                                                                                        ' value DATA_DUMMY matches the null written to
                                                                                                                                        ' DataLavorazioneCorrente.
                                                                                                                                        If DataLavorazioneCorrenteSuTicket <> DATA_DUMMY Then

                                                                                                                                            ' aggiungo log di modifiche sotto forma di SQL
                                                                                                                                            Stringa = StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                                                                  AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                                                  UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, _
                                                                                                                                                                                  DataLavorazioneCorrenteSuTicket, DATA_DUMMY)

                                                                                                                                            ' The old value is the work date read in step 9, so
                                                                                                                                            ' the log shows which work period was cleared by
                                                                                                                                            ' this call.
                                                                                                                                            Cmd = New SqlClient.SqlCommand(Stringa, MyConn)
                                                                                                                                            Cmd.Transaction = Tran

                                                                                                                                            ErroreAccessoDB = 24

                                                                                                                                            Try
                                                                                                                                                Cmd.ExecuteNonQuery()
                                                                                                                                            Catch Ex As Exception
                                                                                                                                                ErroreLock = True
                                                                                                                                                Ritorno = -1
                                                                                                                                                StringaErrore = "[" & Tipo.ToString() & " - " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & Ex.Message
                                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                                            End Try

                                                                                                                                        End If

                                                                                                                                    End If

                                                                                                                                Else
                                                                                                                                    ' la modifica della chiamata e' di competenza di un altro server
                                                                                                                                    ErroreLock = True
                                                                                                                                    ' Returns -94 when the ticket's modification log
                                                                                                                                    ' belongs to another server. ErroreLock is set so
                                                                                                                                    ' the ticket update already made in step 13 is
                                                                                                                                    ' rolled back, not committed.
                                                                                                                                    Ritorno = -94
                                                                                                                                End If

                                                                                                                            End If

                                                                                                                            ' Reached only if the ticket update and, with
                                                                                                                            ' logging on, every log write succeeded.
                                                                                                                            If Not ErroreLock Then


                                                                                                                                ' se sono arrivato qui, posso inviare le email
                                                                                                                                Messaggio = New OggettoMail(MyConn, Tran, SIDOrganizzazione)
                                                                                                                                ' The status passed in is the one from before the
                                                                                                                                ' update.
                                                                                                                                If Not Messaggio.InviaMessaggi_TicketDisapprovazioneEChiusura(SIDTipoChiamata, _
                                                                                                                                                                            AnnoRiferimento, _
                                                                                                                                                                            NumeroChiamata, _
                                                                                                                                                                            StatoTicket) Then

                                                                                                                                    ' A mail failure does not undo the change. The
                                                                                                                                    ' transaction is still committed and 20 tells the
                                                                                                                                    ' caller that notification failed.
                                                                                                                                    Ritorno = 20
                                                                                                                                Else
                                                                                                                                    ' 2 means the change was written and the
                                                                                                                                    ' notification call reported success; the commit
                                                                                                                                    ' that follows makes both the update and all log
                                                                                                                                    ' rows permanent at once.
                                                                                                                                    Ritorno = 2
                                                                                                                                End If

                                                                                                                                ' commit
                                                                                                                                Tran.Commit()

                                                                                                                            Else
                                                                                                                                ' Rollback
                                                                                                                                Tran.Rollback()
                                                                                                                            End If

                                                                                                                        Else
                                                                                                                            ' Rollback
                                                                                                                            Tran.Rollback()
                                                                                                                            ' Step 13, the update of StoricoChiamate itself,
                                                                                                                            ' failed. Its message has already been sent.
                                                                                                                            Ritorno = -1
                                                                                                                        End If

                                                                                                                    Else
                                                                                                                        ' Rollback
                                                                                                                        Tran.Rollback()
                                                                                                                    End If

                                                                                                                Else
                                                                                                                    ' Errore: la chiamata non e' disapprovabile

                                                                                                                    ' Rollback
                                                                                                                    Tran.Rollback()
                                                                                                                    ' Returns -390 when
                                                                                                                    ' FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione
                                                                                                                    ' rejects this problem and solution combination.
                                                                                                                    Ritorno = -390

                                                                                                                End If

                                                                                                            Else
                                                                                                                ' Errore: la chiamata non e' approvabile

                                                                                                                ' Rollback
                                                                                                                Tran.Rollback()
                                                                                                                ' Reached when step 11, the disapproval function
                                                                                                                ' query, could not run; the step's catch has already
                                                                                                                ' sent its message, so only the code is set here.
                                                                                                                Ritorno = -1

                                                                                                            End If

                                                                                                        Else
                                                                                                            ' Errore: nessun gruppo di supporto autorizzato

                                                                                                            ' Rollback
                                                                                                            Tran.Rollback()
                                                                                                            ' Returns -383 when none of the caller's
                                                                                                            ' GruppiSupportoOperatori rows authorises approval.
                                                                                                            ' This includes the caller having no rows at all,
                                                                                                            ' because SUM over no rows yields NULL and the read
                                                                                                            ' falls back to 0.
                                                                                                            Ritorno = -383

                                                                                                        End If ' NumeroProgressivoModificheEffettuate > 0

                                                                                                    Else
                                                                                                        ' Errore: la chiamata non e' approvabile

                                                                                                        ' Rollback
                                                                                                        Tran.Rollback()
                                                                                                        ' Reached when step 10, the approval authorisation
                                                                                                        ' query, could not run; its message was sent by the
                                                                                                        ' step's catch.
                                                                                                        Ritorno = -1

                                                                                                    End If

                                                                                                Else
                                                                                                    ' Errore: la chiamata non e' approvabile

                                                                                                    ' Rollback
                                                                                                    Tran.Rollback()
                                                                                                    ' Returns -88 when the operator condition above is
                                                                                                    ' not met.
                                                                                                    Ritorno = -88

                                                                                                End If

                                                                                            Else
                                                                                                ' Errore: la chiamata non e' approvabile

                                                                                                ' Rollback
                                                                                                Tran.Rollback()
                                                                                                ' A ticket that FNIsTicketActivelyDepending reports
                                                                                                ' as blocked by an active dependency returns -120.
                                                                                                Ritorno = -120

                                                                                            End If ' Not IsBloccatoDalleDipendenze

                                                                                        Else
                                                                                            ' Errore: la chiamata non e' approvabile

                                                                                            ' Rollback
                                                                                            Tran.Rollback()
                                                                                            ' Any status other than the three approval-pending
                                                                                            ' ones ends here with -363, and a closed ticket is
                                                                                            ' one of them.
                                                                                            Ritorno = -363

                                                                                        End If ' StatoChiamata IN

                                                                                    Else
                                                                                        ' Errore: la chiamata non e' approvabile

                                                                                        ' Rollback
                                                                                        Tran.Rollback()
                                                                                        ' Returns -127 when the stored DataModifica is equal
                                                                                        ' to or later than the instant captured in Adesso.
                                                                                        Ritorno = -127

                                                                                    End If

                                                                                Else
                                                                                    ' Errore: la chiamata non e' approvabile

                                                                                    ' Rollback
                                                                                    Tran.Rollback()
                                                                                    ' Returns -86 when no StoricoChiamate row matched
                                                                                    ' the four key values, so the organisation read in
                                                                                    ' step 9 stayed GUID_NULLO.
                                                                                    Ritorno = -86

                                                                                End If

                                                                            Else
                                                                                ' Errore: la chiamata non e' approvabile

                                                                                ' Rollback
                                                                                Tran.Rollback()
                                                                                ' Reached when the step 9 read of the ticket row
                                                                                ' failed to execute, as distinct from finding no
                                                                                ' row, which returns -86.
                                                                                Ritorno = -1

                                                                            End If

                                                                        Else
                                                                            ' Errore: la chiamata non e' approvabile

                                                                            ' Rollback
                                                                            Tran.Rollback()
                                                                            ' Returns -250 when the level 3 solution type is not
                                                                            ' defined under the given level 1 and level 2 pair.
                                                                            Ritorno = -250

                                                                        End If ' TS Level 3

                                                                    Else
                                                                        ' Errore: la chiamata non e' approvabile

                                                                        ' Rollback
                                                                        Tran.Rollback()
                                                                        ' Reached when the step 8 query itself failed; a
                                                                        ' query that ran but found no level 3 row returns
                                                                        ' -250 instead.
                                                                        Ritorno = -1

                                                                    End If

                                                                Else
                                                                    ' Errore: la chiamata non e' approvabile

                                                                    ' Rollback
                                                                    Tran.Rollback()
                                                                    ' Returns -249 when the level 2 solution type is not
                                                                    ' defined under the given level 1 type.
                                                                    Ritorno = -249

                                                                End If ' TS Level 2

                                                            Else
                                                                ' Errore: la chiamata non e' approvabile

                                                                ' Rollback
                                                                Tran.Rollback()
                                                                ' Reached when the step 7 query failed to run; a
                                                                ' level 2 type that simply is not found returns
                                                                ' -249.
                                                                Ritorno = -1

                                                            End If

                                                        Else
                                                            ' Errore: la chiamata non e' approvabile

                                                            ' Rollback
                                                            Tran.Rollback()
                                                            ' Returns -248 when the level 1 solution type is not
                                                            ' defined for this organisation.
                                                            Ritorno = -248

                                                        End If ' TS Level 1

                                                    Else
                                                        ' Errore: la chiamata non e' approvabile

                                                        ' Rollback
                                                        Tran.Rollback()
                                                        ' Reached when the step 6 query failed to run; an
                                                        ' unknown level 1 type returns -248.
                                                        Ritorno = -1

                                                    End If

                                                Else
                                                    ' Errore: la chiamata non e' approvabile

                                                    ' Rollback
                                                    Tran.Rollback()
                                                    ' Returns -6 when the organisation names a non-blank
                                                    ' HomeServer that differs from @@servername.
                                                    Ritorno = -6

                                                End If

                                            Else
                                                ' Errore: la chiamata non e' approvabile

                                                ' Rollback
                                                Tran.Rollback()
                                                ' Returns -5 when the organisation passed in has no
                                                ' Organizzazioni row.
                                                Ritorno = -5

                                            End If

                                        Else
                                            ' Errore: la chiamata non e' approvabile

                                            ' Rollback
                                            Tran.Rollback()
                                            ' Reached when the step 5 read of Organizzazioni
                                            ' failed to execute; a missing organisation row
                                            ' returns -5 instead.
                                            Ritorno = -1

                                        End If

                                    Else
                                        ' Errore: la chiamata non e' approvabile

                                        ' Rollback
                                        Tran.Rollback()
                                        ' Returns -4 when Configurazione.InAggiornamento is true
                                        ' or the table has no row.
                                        Ritorno = -4

                                    End If

                                Else
                                    ' Errore: la chiamata non e' approvabile

                                    ' Rollback
                                    Tran.Rollback()
                                    ' Reached when the step 4 read of Configurazione failed to
                                    ' execute, as opposed to the flag being set, which returns -4.
                                    Ritorno = -1

                                End If

                            Else
                                ' Errore: la chiamata non e' approvabile

                                ' Rollback
                                Tran.Rollback()
                                ' Returns -3 when the value LX001 hands back does not match the
                                ' one derived from the current year, so no ticket data is read.
                                Ritorno = -3

                            End If

                        Else
                            ' Errore: la chiamata non e' approvabile

                            ' Rollback
                            Tran.Rollback()
                            ' Reached when LX001 failed in step 3; Codice was never read, so the
                            ' -3 comparison did not take place.
                            Ritorno = -1

                        End If ' c'è stato un errore nella lettura della Stored Procedure LX001


                    Else
                        ' Errore: la chiamata non e' approvabile

                        ' Rollback
                        Tran.Rollback()
                        ' Reached when the LX001 command could not be prepared in step 2; LX001
                        ' itself was never called.
                        Ritorno = -1

                    End If ' Not ErroreLock recupero comando per interrogazione Stored Procedure LX001

                Else
                    ' Errore: la chiamata non e' approvabile

                    ' Rollback
                    Tran.Rollback()
                    ' Reached when step 1, the read of server name, SID and login, failed. No
                    ' other statement has run on the transaction at this point.
                    Ritorno = -1

                End If ' Not ErroreLock recupero comando per lettura login utente

            End If ' SwTestaDirittiEsecuzione = True

        Catch excp As Exception

            ' Errore
            StringaErrore = "[" & Tipo.ToString() & " - " & "0000" & " - " & "LP: " & Right("0000" & ErroreAccessoDB.ToString(), 4) & "] - " & excp.Message
            ' The catch-all format adds "0000" and "LP:" to set it apart from step errors.
            ' Example: "[SPChiamataDisapprovaEChiudi - 0000 - LP: 0013] - message".
            MyPipe.Send(StringaErrore.ToString)

            ' Tran is still Nothing if the failure came before BeginTransaction, for example when
            ' Open fails. In that case there is nothing to roll back.
            If Not SQLDReader Is Nothing AndAlso Not SQLDReader.IsClosed Then SQLDReader.Close()
            ' Runs after the reader has been closed, so no open reader remains on the connection
            ' when the rollback is sent over it.
            If Not Tran Is Nothing Then Tran.Rollback()

            ' Any exception not caught by a step-level Try lands here. This covers a NULL in a
            ' column read with GetString, GetGuid, GetInt32 or GetBoolean, a NULL LX001 output,
            ' and a throw from the mail step. The whole change is undone.
            Ritorno = -1

        Finally
            ' Runs after both success and failure. In probe mode MyConn was never assigned, so
            ' nothing is disposed; otherwise the context connection opened for this call is
            ' released here.
            If Not MyConn Is Nothing Then MyConn.Dispose()
        End Try

    End Sub

End Class
