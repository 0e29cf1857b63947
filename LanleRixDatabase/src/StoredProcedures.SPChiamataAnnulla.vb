' Cancels a support ticket inside one database transaction, as a CLR stored procedure that runs on
' the calling session's context connection. It first reads the current server and login and checks
' a daily value against LX001 and the Configurazione update flag. It then loads the organization,
' the ticket, its two dependency counts, the supplier and the contract, and stops at the first
' failed check with that check's negative code. When every check passes, it may give back one used
' ticket on a consumption contract, stamps the cancellation on the ticket, closes any open work
' period, stores an optional note and, if logging is on, writes the status and field-change logs.
' A notification step then chooses 2 or 20 just before the single commit. Each database step is
' numbered in Progressivo, so error texts show where the procedure stopped.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Cancels one ticket, found by organization, ticket type, reference year and number. Ritorno
    ''' is the outcome: 23 when only execution rights are tested, 2 when the cancellation is
    ''' committed and the mail call reports success, 20 when it is committed but the mail call
    ''' reports failure, and a negative code otherwise. Each negative code names the check that
    ''' stopped the cancellation, and every one of them ends with the transaction rolled back if it
    ''' was opened. For -1, StringaErrore holds the failing step number and the driver message.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataAnnulla(<Out()> ByRef Ritorno As SqlInt32, _
                                        <Out()> ByRef StringaErrore As SqlString, _
                                        ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                        ByVal SIDOrganizzazione As SqlGuid, _
                                        ByVal SIDTipoChiamata As SqlGuid, _
                                        ByVal AnnoRiferimento As SqlInt16, _
                                        ByVal NumeroChiamata As SqlInt32, _
                                        ByVal SwIgnoraScadenzaTempo As SqlBoolean, _
                                        <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
                                        ByVal SwPublic As SqlBoolean)

        ' Receives a value computed from the day of the month of OraCorrente, scaled and reduced
        ' by constants defined elsewhere, and is sent to LX001 as @I_P01.
        Dim P01_GiornoFissoAlQuale As Integer
        ' Month counterpart of the day value, computed the same way but with its own divisor, and
        ' sent to LX001 as @I_P02.
        Dim P02_MeseFissoAlQuale As Integer
        ' Holds the integer that LX001 returns in @O_P04. The procedure goes on only if it equals
        ' the value derived from the current year with the same multiplier; otherwise it stops
        ' with -3.
        Dim UltimoAggiornamento As Integer

        '*** *** *** Variabili Ausiliarie Rentador *** *** ***
        Dim SorgenteProcedura As TipoProcedura = TipoProcedura.SPChiamataAnnulla
        ' Shared text buffer for every query. Each step either overwrites it completely or builds
        ' on a fresh first assignment before creating its SqlCommand, so no text carries over from
        ' one step to the next.
        Dim StringaQuery As String = ""
        ' Name of the LX001 parameter being added. It is reassigned before each of the four
        ' Parameters.Add calls.
        Dim NomeParametro As String = ""
        ' The connection is created only after the rights test, so it stays Nothing on the 23
        ' path. On every other path the Finally disposes it, whatever the outcome.
        Dim ConnessioneDB As SqlConnection = Nothing
        ' One local transaction covers every read and write of a call. It ends either in the
        ' single Commit or in a Rollback on whichever branch stops the procedure.
        Dim TransazioneDB As SqlTransaction = Nothing
        ' Replaced by a new SqlCommand at each step. Earlier commands are simply dropped, and only
        ' the most recent one is executed.
        Dim ComandoDB As SqlCommand = Nothing
        ' One variable serves every reader in turn. Each reader is closed before the next command
        ' runs, and the outer handler closes it again if an exception leaves it open.
        Dim LetturaEffettuataDB As SqlDataReader = Nothing
        ' Pipe to the calling client, taken from the SQL CLR context. Every error text is sent
        ' through it as soon as it is built, in addition to being returned in StringaErrore.
        Dim PipeComunicazione As SqlPipe = SqlContext.Pipe
        ' Set by any per-step handler. The If Not SwFatalError that follows each step then skips
        ' everything nested deeper, and the Else of that same If performs the rollback.
        Dim SwFatalError As Boolean = False
        ' Step counter from 1 to 21, written just before each command runs. Both the per-step
        ' messages and the outer handler's message include its last value.
        Dim Progressivo As Short = 0
        ' Positional cursor for multi-column rows. It is reset to 0 before each row and advanced
        ' after each read, so the reads must follow the order of the select list exactly.
        Dim IndiceColonna As Integer = 0
        ' Holds the trimmed, uppercased @@servername value. It is compared with the organization's
        ' HomeServer and TicketServerModifica texts, which are normalized the same way.
        Dim NomeStoredCorrente As String = ""
        ' Set from original_login() when that column can be read, and to a fixed placeholder text
        ' otherwise.
        Dim NomeLoginCorrente As String

        '*** *** *** Variabili Ausiliarie Specifiche *** *** ***
        Dim OraCorrente As Date
        ' True by default, so a Configurazione table with no row is treated as "updating" and
        ' refused with -4.
        Dim SwInAggiornamento As Boolean = True
        ' Receives the organization id read back by each lookup. Comparing it with
        ' SIDOrganizzazione is how the code tells whether the lookup found a matching row.
        Dim SIDOrganizzazioneMaschera As Guid
        ' HomeServer of the organization, after trimming and uppercasing. If it is neither empty
        ' nor equal to the current server name, the result is -6.
        Dim TestoHomeServer As String = ""
        ' TicketServerModifica of the organization. When logging is on, it must equal the current
        ' server name, or the whole cancellation is rolled back with -94.
        Dim TestoTicketServerModifica As String = ""
        ' TicketServerSospensione, read and normalized together with the other two server names
        ' from the organization row.
        Dim TestoTicketServerSospensione As String = ""
        ' AttivaLogChiamate of the organization. It decides whether a new modification number is
        ' taken and whether the status and field-change log rows are written.
        Dim SwAttivaLogChiamate As Boolean
        ' The False defaults, together with the 0 minutes below, mean that a row left unread
        ' grants no cancellation right.
        Dim ConsentiAnnullamentoChiamateSenzaFornitoreEContratto As Boolean = False
        ' Cancel window in minutes for tickets without a supplier. A Short starts at 0, so a
        ' missing organization row would leave a window that has already closed.
        Dim MinutiPerAnnullamentoChiamataSenzaFornitoreEContratto As Short
        ' Cancel permission from the contract. The contract query replaces it with a constant
        ' false when the ticket has no supplier, so only the organization's flag can allow such a
        ' ticket.
        Dim ConsentiAnnullamentoChiamate As Boolean = False
        ' Cancel window in minutes from the contract, used only for tickets with a supplier. The
        ' query replaces it with 0 for supplier-less tickets.
        Dim MinutiPerAnnullamentoChiamataUtente As Short = 0
        ' New Byte(85) holds 86 bytes, because the bound is the upper index. These are only
        ' placeholders until a SID is read from the database.
        Dim SIDOperatoreCorrente As Byte() = New Byte(85) {}
        ' Operator assigned to the ticket. It becomes Nothing when the column is null and is later
        ' copied into the status log row.
        Dim SIDOperatoreAssegnato As Byte() = New Byte(85) {}
        ' Receives DataApertura from the ticket row. The cancel window is counted in minutes from
        ' this moment, whichever window applies.
        Dim DataSalvataggio As Date
        ' Receives DataModifica from the ticket row. It must be strictly earlier than OraCorrente
        ' before anything is written, or the result is -127.
        Dim UltimaModificaSuDB As Date
        ' First support group type of the ticket, copied unchanged into the status log row.
        Dim SIDTipoGruppoSupporto1 As Guid
        ' Second support group type of the ticket, copied unchanged into the status log row.
        Dim SIDTipoGruppoSupporto2 As Guid
        ' Support group of the ticket, copied unchanged into the status log row alongside the two
        ' group types.
        Dim SIDGruppoSupporto As Guid
        ' Supplier of the ticket. GUID_NULLO selects the supplier-less branch in four places: the
        ' supplier check, the contract query shape, the permission test and the choice of cancel
        ' window.
        Dim SIDFornitore As Guid
        ' Contract of the ticket. It is used to find the contract row and, for a consumption
        ' contract, to write back the reduced ticket count.
        Dim SIDContratto As Guid
        ' DATA_DUMMY is the "no date" marker that every null-date test below compares against.
        Dim DataSospensione As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        ' Stays DATA_DUMMY unless the ticket was already cancelled, in which case the procedure
        ' stops with -351.
        Dim DataAnnullamento As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        ' Filled from the ticket row with the same null-to-DATA_DUMMY fallback as the other dates.
        Dim DataAssegnazioneCorrente As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        ' Any value other than DATA_DUMMY means the ticket is closed, and the procedure stops with
        ' -87.
        Dim DataChiusura As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        ' Any value other than DATA_DUMMY means a work period is open. This single test drives
        ' three actions: clearing the column, closing the period and writing its field-change row.
        Dim DataLavorazioneCorrente As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        ' UltimoProgressivoLavorazione of the ticket. It selects which
        ' StoricoChiamatePeriodiLavorazione row receives its end date.
        Dim UltimaLavorazione As Integer = 0
        ' Last status-log sequence number stored on the ticket. The new log row and the stored
        ' counter both use this value plus one, so the two stay equal.
        Dim UltimoProgressivoLogStatoEAssegnazioni As Integer = 0
        ' Last modification number stored on the ticket. It is raised by one per cancellation when
        ' logging is on, and written back to the ticket row in either case.
        Dim UltimoProgressivoModifica As Integer = 0
        ' INDEFINITO stays only if the ticket row is not found, in which case the procedure stops
        ' with -86 before the value is used.
        Dim StatoChiamataPrima As StatusChiamata = StatusChiamata.INDEFINITO
        ' Status read back after the update, inside the transaction. It is set only when logging
        ' is on and the server check passes, which is also the only place it is compared.
        Dim StatoChiamata As StatusChiamata
        ' Number of tickets listed under this one as dependents. Any value other than zero stops
        ' the procedure with -360.
        Dim NumeroSubChiamateDipendenti As Integer = 0
        ' Number of rows that list this ticket as another ticket's dependent. Any value other than
        ' zero stops the procedure with -361.
        Dim NumeroSubChiamate As Integer = 0
        ' Used tickets on the contract. It is reduced by one and written back only for a
        ' consumption contract whose count is above zero.
        Dim NumeroTicketContrattoUsati As Integer = 0
        ' This default remains when the contract lookup returns no row, which is allowed for
        ' supplier-less tickets. That case skips the ticket give-back.
        Dim TipoContrattoCorrente As TipoContratto = TipoContratto.SENZA_SCADENZA
        ' Becomes True only when the applicable cancel window has not yet run out.
        ' SwIgnoraScadenzaTempo can stand in for it, but the permission flags cannot be bypassed
        ' this way.
        Dim SwAnnullaTicket As Boolean = False
        Dim SwInDebug As Boolean = False
        ' Created only once every write has succeeded. It works on the same connection and
        ' transaction to send the cancellation notifications.
        Dim OggettoMessaggio As OggettoMail

        ' Everything below runs inside this Try. An exception that no per-step handler catches
        ' reaches the outer Catch, which rolls back and returns -1.
        Try
            '*** *** Effettua il controllo dei diritti di esecuzione *** ***
            If SwTestaDirittiEsecuzione = True Then
                ' On the rights-test path, StringaErrore is returned empty together with 23.
                StringaErrore = ""
                ' 23 returns right away, through the GoTo, without opening a connection or
                ' transaction. Callers use it only to learn that they may execute the procedure.
                Ritorno = 23
                ' Leaving the Try through GoTo still runs the Finally. There, ConnessioneDB is
                ' still Nothing, so there is nothing to dispose.
                GoTo FineScript
            End If

            '*** *** Imposta data e ora correnti *** ***
            OraCorrente = Date.Now

            '*** *** Imposta il giorno e il mese in cui eseguire l'aggiornamento *** ***
            P01_GiornoFissoAlQuale = (DatePart(DateInterval.Day, OraCorrente, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) Mod DIVISORE1
            ' Both values depend only on the day and month of OraCorrente, so every call on the
            ' same day sends LX001 the same pair. The constants that scale them come from outside
            ' this procedure.
            P02_MeseFissoAlQuale = (DatePart(DateInterval.Month, OraCorrente, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) Mod DIVISORE2

            '*** *** Apre la connessione al database *** ***
            ConnessioneDB = New SqlConnection("context connection=true")
            ' The context connection runs these commands in the calling session, under its login
            ' and within its database context.
            ConnessioneDB.Open()

            '*** *** Dichiara la transazione sotto la quale le query dovranno essere eseguite *** ***
            TransazioneDB = ConnessioneDB.BeginTransaction()

            '*** *** Acquisisce il server e l'operatore correnti *** ***
            StringaQuery = "select @@servername, suser_sid(original_login()), original_login()"
            ' original_login() gives the login that opened the session even under impersonation.
            ' Its SID becomes the operator stamped on every change below. @@servername is matched
            ' against the organization's server columns.
            ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
            ' Every command on this connection must be bound to TransazioneDB. A command run
            ' without it while the local transaction is pending throws instead of executing. The
            ' same assignment follows every New SqlCommand below.
            ComandoDB.Transaction = TransazioneDB
            ' Progressivo numbers the database steps 1 to 21. Each step sets it just before
            ' running its command, so an error message always reports the last step attempted.
            Progressivo = 1
            ' Step 1 wraps only the ExecuteReader call. Reading the row happens outside this Try,
            ' so a failure while reading goes to the outer handler instead.
            Try
                LetturaEffettuataDB = ComandoDB.ExecuteReader()
            Catch ERR As Exception
                ' The handler records the failure and lets execution carry on. The If Not
                ' SwFatalError just below then skips all remaining work, and its Else rolls back
                ' with -1.
                SwFatalError = True
                ' Message format is "[<procedure> - <step>] - <error>", with the step left-padded
                ' to four digits by Right: 3 becomes "0003" and 12 becomes "0012". The text goes
                ' to the client through the pipe as well as into StringaErrore.
                StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                ' The message reaches the client at once, before the rollback that the matching
                ' Else performs.
                PipeComunicazione.Send(StringaErrore.ToString)
            End Try

            ' The Else of this If, at the very end of the nested chain, is the -1 rollback for a
            ' failed step 1.
            If Not SwFatalError Then
                With LetturaEffettuataDB
                    ' A select without FROM returns exactly one row, so HasRows only guards the
                    ' Read.
                    If .HasRows Then
                        .Read()

                        ' The server name is trimmed and uppercased because the HomeServer and
                        ' TicketServerModifica values are normalized the same way before
                        ' comparison. If no row comes back, it stays empty, and then only an empty
                        ' HomeServer passes.
                        NomeStoredCorrente = UCase(Trim(.GetString(0)))

                        Try
                            ' A null SID makes the cast throw. In that case the fixed SID below is
                            ' used, so the operator columns always get a value from this variable.
                            SIDOperatoreCorrente = CType(.GetValue(1), Byte())
                        Catch ERR As Exception
                            ' If the SID column cannot be cast, this fixed binary SID from the
                            ' conversion helper is used instead, so every later operator column
                            ' still receives a value.
                            SIDOperatoreCorrente = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                        End Try

                        Try
                            ' A null login makes GetString throw, so the fallback below is taken.
                            ' Otherwise Trim removes any surrounding spaces.
                            NomeLoginCorrente = .GetString(2).Trim()
                        Catch ERR As Exception
                            ' Fixed placeholder login name, used when the third column cannot be
                            ' read.
                            NomeLoginCorrente = "---\---"
                        End Try
                    End If

                    ' Each reader must be closed before the next command runs. The context
                    ' connection allows only one open reader at a time, so leaving one open makes
                    ' the next ExecuteReader or ExecuteNonQuery throw.
                    .Close()
                End With

                ' Step 2 covers building the LX001 command. Its parameters are added only if that
                ' succeeded.
                Progressivo = 2

                '*** *** Prepara la funzione di lettura parametri di sistema *** ***
                Try
                    ' LX001 takes the two derived values and this procedure's identifier, and
                    ' returns one integer in @O_P04 for the check below.
                    ComandoDB = New SqlCommand("LX001", ConnessioneDB)
                    ' Running LX001 as a stored procedure lets its output parameter be filled and
                    ' read back after ExecuteNonQuery.
                    ComandoDB.CommandType = System.Data.CommandType.StoredProcedure
                    ' Bound like every other command, so LX001 runs inside the transaction opened
                    ' above.
                    ComandoDB.Transaction = TransazioneDB
                Catch ERR As Exception
                    ' Only object construction can fail here. The flag then skips the parameters,
                    ' the execution and every later step, and the Else near the end of the chain
                    ' rolls back with -1.
                    SwFatalError = True
                    ' With Progressivo at 2, Right("0000" & "2", 4) gives "0002". The enum's
                    ' ToString gives its member name, so the text starts "[SPChiamataAnnulla -
                    ' 0002] - ".
                    StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                    PipeComunicazione.Send(StringaErrore.ToString)
                End Try

                '*** *** *** Simula il passaggio dei parametri *** *** ***
                If Not SwFatalError Then
                    ' The four names must match the parameters declared by LX001, because a
                    ' stored-procedure call binds them by name.
                    NomeParametro = "@I_P01"
                    ' Parameters.Add returns the new parameter, so its value and direction are
                    ' then set on that same object.
                    Dim PAR_I_P01 As SqlParameter = ComandoDB.Parameters.Add(NomeParametro, SqlDbType.Int)
                    PAR_I_P01.Value = P01_GiornoFissoAlQuale
                    ' Input is already the default direction, so this line only states it
                    ' explicitly.
                    PAR_I_P01.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P02"
                    Dim PAR_I_P02 As SqlParameter = ComandoDB.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ' The month value is sent as the second input, after the day value.
                    PAR_I_P02.Value = P02_MeseFissoAlQuale
                    PAR_I_P02.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P03"
                    Dim PAR_I_P03 As SqlParameter = ComandoDB.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ' The enum goes in as its integer value, telling LX001 which procedure is
                    ' calling.
                    PAR_I_P03.Value = SorgenteProcedura
                    PAR_I_P03.Direction = ParameterDirection.Input

                    ' @O_P04 is the only value that LX001 hands back to this procedure.
                    NomeParametro = "@O_P04"
                    ' Typed Int, so the CInt below receives either an integer or DBNull if LX001
                    ' leaves the parameter unset.
                    Dim PAR_O_P04 As SqlParameter = ComandoDB.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ' Without the Output direction, the value would not be copied back after
                    ' execution.
                    PAR_O_P04.Direction = ParameterDirection.Output

                    '*** *** *** Prepara e simula l'esecuzione della Stored Procedure *** *** ***
                    Progressivo = 3
                    ' Step 3 executes LX001. The output parameter is read only when this call
                    ' succeeds.
                    Try
                        ComandoDB.ExecuteNonQuery()
                    Catch ERR As Exception
                        ' A failure here leaves @O_P04 unread, and the Else after the return-code
                        ' block rolls back with -1.
                        SwFatalError = True
                        StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                        PipeComunicazione.Send(StringaErrore.ToString)
                    End Try

                    '*** *** *** Acquisisce i codici di ritorno *** *** ***
                    If Not SwFatalError Then
                        ' A null @O_P04 makes CInt throw. The outer handler then rolls back with
                        ' -1.
                        UltimoAggiornamento = CInt(PAR_O_P04.Value)

                        ' The value returned by LX001 must equal the one derived from the current
                        ' year with the same constants. Otherwise the procedure stops with -3.
                        ' Day, month and year all come from the single OraCorrente, so a call
                        ' around midnight cannot mix two different days.
                        If UltimoAggiornamento = (DatePart(DateInterval.Year, OraCorrente, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                            ' Configurazione is queried without a filter, and only the first row
                            ' returned is read.
                            StringaQuery = "select InAggiornamento" & _
                                           " from Configurazione"

                            ' Each query builds a new command, because both its text and its
                            ' parameters differ from the previous one.
                            ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                            ComandoDB.Transaction = TransazioneDB

                            '*** *** *** Acquisisce i dati *** *** ***
                            Progressivo = 4
                            ' Step 4 reads the update flag.
                            Try
                                LetturaEffettuataDB = ComandoDB.ExecuteReader()
                            Catch ERR As Exception
                                ' A failure while reading Configurazione ends with -1, not with
                                ' the -4 reserved for the flag itself.
                                SwFatalError = True
                                ' With Progressivo at 4, the prefix becomes "[SPChiamataAnnulla -
                                ' 0004] - ", followed by the driver's message.
                                StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                PipeComunicazione.Send(StringaErrore.ToString)
                            End Try

                            ' The Else of this If rolls back with -1 when step 4 failed.
                            If Not SwFatalError Then
                                With LetturaEffettuataDB
                                    If .HasRows Then
                                        .Read()
                                        ' GetBoolean needs a bit column. A null here throws to the
                                        ' outer handler, which returns -1.
                                        SwInAggiornamento = .GetBoolean(0)
                                    Else
                                        ' With no row, SwInAggiornamento is set True, so the
                                        ' procedure is refused with -4.
                                        SwInAggiornamento = True
                                    End If

                                    ' The reader must be closed before the organization query
                                    ' opens its own.
                                    .Close()
                                End With

                                ' Cancellation is refused with -4 while InAggiornamento is set.
                                If Not SwInAggiornamento Then
                                    ' The mask is reset to GUID_NULLO before each lookup. If the
                                    ' lookup returns no row, the mask keeps that value and the
                                    ' following equality test fails for any other organization id.
                                    ' The same reset comes before the ticket, supplier and
                                    ' contract lookups.
                                    SIDOrganizzazioneMaschera = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                    ' The reads below depend on this column order.
                                    ' ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente
                                    ' supplies the minutes window for supplier-less tickets.
                                    StringaQuery = "select SIDOrganizzazione, HomeServer, TicketServerModifica, TicketServerSospensione, AttivaLogChiamate," & _
                                                   "   ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate," & _
                                                   "   ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente" & _
                                                   " from Organizzazioni" & _
                                                   " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                    ' The organization query inlines the text of the Guid into the
                                    ' where clause, so the command carries no parameters.
                                    ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                    ComandoDB.Transaction = TransazioneDB

                                    '*** *** *** Acquisisce i dati *** *** ***
                                    Progressivo = 5
                                    ' Step 5 reads the organization row.
                                    Try
                                        LetturaEffettuataDB = ComandoDB.ExecuteReader()
                                    Catch ERR As Exception
                                        ' A failure here rolls back with -1, not with the -5 used
                                        ' when the row is simply absent.
                                        SwFatalError = True
                                        StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                        PipeComunicazione.Send(StringaErrore.ToString)
                                    End Try

                                    ' The Else of this If is the -1 rollback for a failed step 5.
                                    If Not SwFatalError Then
                                        With LetturaEffettuataDB
                                            ' With no row, the mask stays at GUID_NULLO and the
                                            ' server texts stay empty, so the organization check
                                            ' below gives -5.
                                            If .HasRows Then
                                                .Read()

                                                IndiceColonna = 0

                                                ' Column 0 is the organization id itself, read back
                                                ' only to prove that the row exists.
                                                SIDOrganizzazioneMaschera = .GetGuid(IndiceColonna)
                                                IndiceColonna += 1

                                                ' A null HomeServer or ticket-server column makes
                                                ' GetString throw, which ends in the outer handler
                                                ' with -1. An empty HomeServer is allowed and means
                                                ' any server.
                                                TestoHomeServer = .GetString(IndiceColonna).Trim.ToUpper
                                                IndiceColonna += 1

                                                ' TicketServerModifica is normalized like
                                                ' HomeServer, so the later comparison ignores case
                                                ' and surrounding spaces.
                                                TestoTicketServerModifica = .GetString(IndiceColonna).Trim.ToUpper
                                                IndiceColonna += 1

                                                ' TicketServerSospensione is read with the same
                                                ' trimming and uppercasing.
                                                TestoTicketServerSospensione = .GetString(IndiceColonna).Trim.ToUpper
                                                IndiceColonna += 1

                                                ' A null AttivaLogChiamate would make GetBoolean
                                                ' throw and end with -1.
                                                SwAttivaLogChiamate = .GetBoolean(IndiceColonna)
                                                IndiceColonna += 1

                                                ' Organization-level permission for cancelling
                                                ' tickets that have no supplier.
                                                ConsentiAnnullamentoChiamateSenzaFornitoreEContratto = .GetBoolean(IndiceColonna)
                                                IndiceColonna += 1

                                                ' GetInt16 requires a smallint column. The value is
                                                ' the cancel window in minutes for tickets without a
                                                ' supplier.
                                                MinutiPerAnnullamentoChiamataSenzaFornitoreEContratto = .GetInt16(IndiceColonna)
                                            End If

                                            ' Closed here because step 6 opens a new reader on the
                                            ' same connection.
                                            .Close()
                                        End With

                                        '*** *** *** Controlla l'accesso in base ai dati inseriti *** *** ***
                                        If SIDOrganizzazioneMaschera = SIDOrganizzazione Then
                                            '*** *** *** Carica tutti i dati utili *** *** ***
                                            If TestoHomeServer = NomeStoredCorrente Or TestoHomeServer.Trim = "" Then
                                                ' At this point the organization exists, giving -5
                                                ' otherwise, and this server may act for it, giving
                                                ' -6 otherwise.
                                                SIDOrganizzazioneMaschera = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                ' There are 18 columns, read strictly by position
                                                ' through IndiceColonna. Adding or moving a column
                                                ' means changing every read below. FNTicketStatus is
                                                ' read with GetByte, so it must return tinyint.
                                                StringaQuery = "select SIDOrganizzazione, DataApertura, DataModifica," & _
                                                               "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto," & _
                                                               "   SIDOperatoreAssegnato, DataSospensione, DataAnnullamento," & _
                                                               "   DataAssegnazioneCorrente, DataChiusura, DataLavorazioneCorrente, UltimoProgressivoLavorazione," & _
                                                               "   UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoModifica, SIDFornitoreSupporto, SIDContratto," & _
                                                               "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)" & _
                                                               " from StoricoChiamate" & _
                                                               " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                               "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'" & _
                                                               "   and AnnoRiferimento = " & AnnoRiferimento.ToString & _
                                                               "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                ' The ticket key is made of the four procedure
                                                ' arguments, inlined as text into the where clause.
                                                ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                ComandoDB.Transaction = TransazioneDB

                                                '*** *** *** Acquisisce i dati *** *** ***
                                                Progressivo = 6
                                                ' Step 6 reads the ticket row.
                                                Try
                                                    LetturaEffettuataDB = ComandoDB.ExecuteReader()
                                                Catch ERR As Exception
                                                    ' A failure here rolls back with -1, not with the
                                                    ' -86 used when the ticket is not found.
                                                    SwFatalError = True
                                                    StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                    PipeComunicazione.Send(StringaErrore.ToString)
                                                End Try

                                                ' The Else of this If rolls back with -1 when step 6
                                                ' failed.
                                                If Not SwFatalError Then
                                                    With LetturaEffettuataDB
                                                        ' With no row, the mask stays at GUID_NULLO and
                                                        ' every date keeps its DATA_DUMMY default, so the
                                                        ' test below gives -86.
                                                        If .HasRows Then
                                                            .Read()

                                                            IndiceColonna = 0

                                                            ' Column 0 is the ticket's own organization, read
                                                            ' back as the marker that the row was found.
                                                            SIDOrganizzazioneMaschera = .GetGuid(IndiceColonna)
                                                            IndiceColonna += 1

                                                            ' DataApertura is the start of the cancellation time
                                                            ' window.
                                                            DataSalvataggio = .GetDateTime(IndiceColonna)
                                                            ' DataApertura has no null fallback, so a null ends
                                                            ' in the outer handler with -1.
                                                            IndiceColonna += 1

                                                            ' DataModifica feeds the "changed strictly before
                                                            ' now" guard.
                                                            UltimaModificaSuDB = .GetDateTime(IndiceColonna)
                                                            ' DataModifica has no null fallback either, so a
                                                            ' null here also ends with -1.
                                                            IndiceColonna += 1

                                                            ' The three group ids are read with GetGuid and no
                                                            ' fallback, so a null in any of them ends with -1.
                                                            SIDTipoGruppoSupporto1 = .GetGuid(IndiceColonna)
                                                            IndiceColonna += 1

                                                            SIDTipoGruppoSupporto2 = .GetGuid(IndiceColonna)
                                                            IndiceColonna += 1

                                                            SIDGruppoSupporto = .GetGuid(IndiceColonna)
                                                            IndiceColonna += 1

                                                            Try
                                                                ' A null assigned operator becomes Nothing, meaning
                                                                ' the ticket is unassigned. The log row later stores
                                                                ' it as is.
                                                                SIDOperatoreAssegnato = CType(.GetValue(IndiceColonna), Byte())
                                                            Catch ERR As Exception
                                                                SIDOperatoreAssegnato = Nothing
                                                            End Try

                                                            ' The increment sits outside the Try, so a null
                                                            ' operator still moves the cursor on to
                                                            ' DataSospensione.
                                                            IndiceColonna += 1

                                                            Try
                                                                ' A null date fails GetDateTime and is turned into
                                                                ' DATA_DUMMY. From here on, DATA_DUMMY means "not
                                                                ' set" for the closed, suspended, cancelled and
                                                                ' open-work-period tests. These columns must never
                                                                ' legitimately hold the DATA_DUMMY value, or a set
                                                                ' date would read as unset.
                                                                DataSospensione = .GetDateTime(IndiceColonna)
                                                            Catch ERR As Exception
                                                                ' The same fallback to DATA_DUMMY applies to each
                                                                ' nullable date that follows.
                                                                DataSospensione = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try

                                                            ' Advanced after the Try in every case, so the next
                                                            ' read lands on DataAnnullamento.
                                                            IndiceColonna += 1

                                                            Try
                                                                ' A value here means the ticket is already
                                                                ' cancelled, which gives -351 below.
                                                                DataAnnullamento = .GetDateTime(IndiceColonna)
                                                            Catch ERR As Exception
                                                                ' A null means the ticket was never cancelled, which
                                                                ' is the only state in which the procedure goes on.
                                                                DataAnnullamento = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try

                                                            ' Advanced outside the Try, so the next read lands
                                                            ' on DataAssegnazioneCorrente.
                                                            IndiceColonna += 1

                                                            Try
                                                                ' DataAssegnazioneCorrente is read with the same
                                                                ' null fallback as the other dates.
                                                                DataAssegnazioneCorrente = .GetDateTime(IndiceColonna)
                                                            Catch ERR As Exception
                                                                DataAssegnazioneCorrente = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try

                                                            ' Advanced outside the Try, so the next read lands
                                                            ' on DataChiusura.
                                                            IndiceColonna += 1

                                                            Try
                                                                ' A value here means the ticket is closed, which
                                                                ' gives -87 below.
                                                                DataChiusura = .GetDateTime(IndiceColonna)
                                                            Catch ERR As Exception
                                                                DataChiusura = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try

                                                            ' Advanced outside the Try, so the next read lands
                                                            ' on DataLavorazioneCorrente.
                                                            IndiceColonna += 1

                                                            Try
                                                                ' A value here means a work period is currently
                                                                ' open.
                                                                DataLavorazioneCorrente = .GetDateTime(IndiceColonna)
                                                            Catch ERR As Exception
                                                                ' A null means no work period is open, so the column
                                                                ' clear, the period close and its field-change row
                                                                ' are all skipped.
                                                                DataLavorazioneCorrente = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try

                                                            ' The three integer counters come next.
                                                            IndiceColonna += 1

                                                            ' These three counters are read with GetInt32, so a
                                                            ' null in any of them ends in the outer handler with
                                                            ' -1.
                                                            UltimaLavorazione = .GetInt32(IndiceColonna)
                                                            ' UltimoProgressivoLavorazione names the work-period
                                                            ' row that step 13 closes.
                                                            IndiceColonna += 1

                                                            ' Step 15 and step 16 both use this value plus one.
                                                            UltimoProgressivoLogStatoEAssegnazioni = .GetInt32(IndiceColonna)
                                                            IndiceColonna += 1

                                                            ' The modification number before this cancellation.
                                                            ' It is raised by one only when logging is on.
                                                            UltimoProgressivoModifica = .GetInt32(IndiceColonna)
                                                            IndiceColonna += 1

                                                            ' SIDFornitoreSupporto has no null fallback, so the
                                                            ' supplier-less branches are reached only when the
                                                            ' column holds GUID_NULLO.
                                                            SIDFornitore = .GetGuid(IndiceColonna)
                                                            IndiceColonna += 1

                                                            ' SIDContratto has no null fallback either, so a
                                                            ' null ends with -1.
                                                            SIDContratto = .GetGuid(IndiceColonna)
                                                            IndiceColonna += 1

                                                            ' This is the status before cancellation. It is
                                                            ' compared with the later status and passed to the
                                                            ' mail step.
                                                            StatoChiamataPrima = CType(.GetByte(IndiceColonna), StatusChiamata)
                                                        End If

                                                        ' Closed here because the dependency counts open new
                                                        ' readers.
                                                        .Close()
                                                    End With

                                                    ' A mask still at GUID_NULLO means the ticket was
                                                    ' not found, which gives -86. Then, in order: closed
                                                    ' gives -87, suspended gives -258, already cancelled
                                                    ' gives -351.
                                                    If SIDOrganizzazioneMaschera = SIDOrganizzazione Then
                                                        '*** *** *** Ammette l'annullamento solo di una chiamata non chiusa *** *** ***
                                                        If DataChiusura = AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                            '*** *** *** Verifica che la chiamata non sia sospesa *** *** ***
                                                            If DataSospensione = AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                '*** *** *** Verifica che la chiamata non sia gia' annullata *** *** ***
                                                                If DataAnnullamento = AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                    ' This counts the dependent tickets listed under
                                                                    ' this ticket. Any count above zero blocks
                                                                    ' cancellation with -360.
                                                                    StringaQuery = "select count(*)" & _
                                                                                   " from StoricoChiamateChiamateDipendenti" & _
                                                                                   " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                                   "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'" & _
                                                                                   "   and AnnoRiferimento = " & AnnoRiferimento.ToString & _
                                                                                   "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                    ' The four key values are the procedure arguments,
                                                                    ' so the count covers this parent ticket only.
                                                                    ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                    ComandoDB.Transaction = TransazioneDB

                                                                    '*** *** *** Acquisisce i dati *** *** ***
                                                                    Progressivo = 7
                                                                    ' Step 7 counts the dependents of this ticket.
                                                                    Try
                                                                        LetturaEffettuataDB = ComandoDB.ExecuteReader()
                                                                    Catch ERR As Exception
                                                                        ' A failure here rolls back with -1, not with -360.
                                                                        SwFatalError = True
                                                                        StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                        PipeComunicazione.Send(StringaErrore.ToString)
                                                                    End Try

                                                                    ' The Else of this If rolls back with -1 when step 7
                                                                    ' failed.
                                                                    If Not SwFatalError Then
                                                                        With LetturaEffettuataDB
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                ' count(*) returns int, hence GetInt32. It always
                                                                                ' yields one row, so HasRows is only a guard.
                                                                                NumeroSubChiamateDipendenti = .GetInt32(0)
                                                                            End If

                                                                            ' Closed before the second count opens its reader.
                                                                            .Close()
                                                                        End With

                                                                        ' Only a ticket with no dependents may be cancelled.
                                                                        If NumeroSubChiamateDipendenti = 0 Then
                                                                            ' This counts the rows where this ticket appears as
                                                                            ' someone else's dependent. Any count above zero
                                                                            ' blocks cancellation with -361.
                                                                            StringaQuery = "select count(*)" & _
                                                                                           " from StoricoChiamateChiamateDipendenti" & _
                                                                                           " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                                           "   and SIDTipoChiamataChiamataDipendente = '" & SIDTipoChiamata.ToString & "'" & _
                                                                                           "   and AnnoRiferimentoChiamataDipendente = " & AnnoRiferimento.ToString & _
                                                                                           "   and NumeroChiamataChiamataDipendente = " & NumeroChiamata.ToString

                                                                            ' This count matches on the dependent-side key
                                                                            ' columns, not on the parent-side columns used in
                                                                            ' step 7.
                                                                            ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                            ComandoDB.Transaction = TransazioneDB

                                                                            '*** *** *** Acquisisce i dati *** *** ***
                                                                            Progressivo = 8
                                                                            ' Step 8 counts the rows that list this ticket as a
                                                                            ' dependent.
                                                                            Try
                                                                                LetturaEffettuataDB = ComandoDB.ExecuteReader()
                                                                            Catch ERR As Exception
                                                                                ' A failure here rolls back with -1, not with -361.
                                                                                SwFatalError = True
                                                                                StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                PipeComunicazione.Send(StringaErrore.ToString)
                                                                            End Try

                                                                            ' The Else of this If rolls back with -1 when step 8
                                                                            ' failed.
                                                                            If Not SwFatalError Then
                                                                                With LetturaEffettuataDB
                                                                                    If .HasRows Then
                                                                                        .Read()
                                                                                        ' count(*) is int, so GetInt32 reads it just as in
                                                                                        ' step 7.
                                                                                        NumeroSubChiamate = .GetInt32(0)
                                                                                    End If

                                                                                    ' Closed before the supplier lookup.
                                                                                    .Close()
                                                                                End With

                                                                                ' The ticket must not be listed as any other
                                                                                ' ticket's dependent either.
                                                                                If NumeroSubChiamate = 0 Then
                                                                                    '*** *** *** Carica tutti i dati chiave *** *** ***
                                                                                    SIDOrganizzazioneMaschera = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                    ' The supplier must belong to the organization, or
                                                                                    ' else be GUID_NULLO, meaning no supplier. Any other
                                                                                    ' supplier gives -339.
                                                                                    StringaQuery = "select SIDOrganizzazione" & _
                                                                                                   " from Fornitori" & _
                                                                                                   " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                                                   "   and SIDFornitore = '" & SIDFornitore.ToString & "'"

                                                                                    ' The supplier query filters on both organization
                                                                                    ' and supplier, so a supplier registered under
                                                                                    ' another organization returns no row.
                                                                                    ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                    ComandoDB.Transaction = TransazioneDB

                                                                                    '*** *** *** Acquisisce i dati *** *** ***
                                                                                    Progressivo = 9
                                                                                    ' Step 9 checks that the supplier belongs to the
                                                                                    ' organization.
                                                                                    Try
                                                                                        LetturaEffettuataDB = ComandoDB.ExecuteReader()
                                                                                    Catch ERR As Exception
                                                                                        ' A failure here rolls back with -1, not with -339.
                                                                                        SwFatalError = True
                                                                                        StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                        PipeComunicazione.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    ' The Else of this If rolls back with -1 when step 9
                                                                                    ' failed.
                                                                                    If Not SwFatalError Then
                                                                                        With LetturaEffettuataDB
                                                                                            ' With no row, the mask stays at GUID_NULLO, and the
                                                                                            ' test below can still let a supplier-less ticket
                                                                                            ' through.
                                                                                            If .HasRows Then
                                                                                                .Read()

                                                                                                IndiceColonna = 0

                                                                                                ' The only column is the supplier's organization,
                                                                                                ' read as the marker that the row was found.
                                                                                                SIDOrganizzazioneMaschera = .GetGuid(IndiceColonna)
                                                                                            End If

                                                                                            ' Closed before the contract lookup.
                                                                                            .Close()
                                                                                        End With

                                                                                        ' Example: with SIDFornitore at GUID_NULLO and no
                                                                                        ' Fornitori row, the mask test fails but the second
                                                                                        ' term passes, so the contract is looked up next.
                                                                                        If SIDOrganizzazioneMaschera = SIDOrganizzazione Or SIDFornitore = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                                            '*** *** *** Carica tutti i dati chiave *** *** ***
                                                                                            SIDOrganizzazioneMaschera = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                            ' For a ticket without a supplier, the contract's
                                                                                            ' own cancel flag and minutes are replaced by
                                                                                            ' constant false and 0. The organization-level
                                                                                            ' settings then decide instead. The cast types (bit
                                                                                            ' and smallint) must stay in step with the
                                                                                            ' GetBoolean and GetInt16 reads below.
                                                                                            StringaQuery = "select SIDOrganizzazione, TipoContratto, NumeroTicketUsati,"

                                                                                            ' Only a ticket with a real supplier reads the
                                                                                            ' contract's own cancel flag and minutes.
                                                                                            If SIDFornitore <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                                                StringaQuery = StringaQuery & _
                                                                                                               " ConsentiAnnullamentoChiamate, MinutiPerAnnullamentoChiamataUtente"
                                                                                            Else
                                                                                                ' The constant columns keep the same count and types
                                                                                                ' in both shapes of the query, so the positional
                                                                                                ' reads below work in either case.
                                                                                                StringaQuery = StringaQuery & _
                                                                                                               " cast(0 as bit) as ConsentiAnnullamentoChiamate," & _
                                                                                                               " cast(0 as smallint) as MinutiPerAnnullamentoChiamataUtente"
                                                                                            End If

                                                                                            ' Both shapes of the query end with the same filter
                                                                                            ' on organization and contract.
                                                                                            StringaQuery = StringaQuery & _
                                                                                                           " from Contratti" & _
                                                                                                           " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                                                           "   and SIDContratto = '" & SIDContratto.ToString & "'"

                                                                                            ' The command text now depends on whether the ticket
                                                                                            ' has a supplier.
                                                                                            ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                            ComandoDB.Transaction = TransazioneDB

                                                                                            '*** *** *** Acquisisce i dati *** *** ***
                                                                                            Progressivo = 10
                                                                                            ' Step 10 reads the contract.
                                                                                            Try
                                                                                                LetturaEffettuataDB = ComandoDB.ExecuteReader()
                                                                                            Catch ERR As Exception
                                                                                                ' A failure here rolls back with -1, not with -48.
                                                                                                SwFatalError = True
                                                                                                StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                PipeComunicazione.Send(StringaErrore.ToString)
                                                                                            End Try

                                                                                            ' The Else of this If rolls back with -1 when step
                                                                                            ' 10 failed.
                                                                                            If Not SwFatalError Then
                                                                                                With LetturaEffettuataDB
                                                                                                    ' With no row, the defaults stay in place:
                                                                                                    ' SENZA_SCADENZA, 0 used tickets, no contract
                                                                                                    ' permission and 0 minutes.
                                                                                                    If .HasRows Then
                                                                                                        .Read()

                                                                                                        IndiceColonna = 0

                                                                                                        ' The contract's organization, used as the found-row
                                                                                                        ' marker for the -48 check.
                                                                                                        SIDOrganizzazioneMaschera = .GetGuid(IndiceColonna)
                                                                                                        IndiceColonna += 1

                                                                                                        ' GetByte needs a tinyint TipoContratto column. The
                                                                                                        ' byte is then cast to the enum.
                                                                                                        TipoContrattoCorrente = CType(.GetByte(IndiceColonna), TipoContratto)
                                                                                                        IndiceColonna += 1

                                                                                                        ' NumeroTicketUsati must be an int column for
                                                                                                        ' GetInt32.
                                                                                                        NumeroTicketContrattoUsati = .GetInt32(IndiceColonna)
                                                                                                        IndiceColonna += 1

                                                                                                        ' For supplier-less tickets, this reads the constant
                                                                                                        ' false produced by the query.
                                                                                                        ConsentiAnnullamentoChiamate = .GetBoolean(IndiceColonna)
                                                                                                        IndiceColonna += 1

                                                                                                        ' GetInt16 matches the smallint column and the
                                                                                                        ' smallint cast used when there is no supplier.
                                                                                                        MinutiPerAnnullamentoChiamataUtente = .GetInt16(IndiceColonna)
                                                                                                    End If

                                                                                                    ' Closed before any write, because the writes run as
                                                                                                    ' commands on the same connection.
                                                                                                    .Close()
                                                                                                End With

                                                                                                ' The contract must belong to the organization,
                                                                                                ' giving -48 otherwise. A ticket with no supplier
                                                                                                ' passes even when no contract row was found.
                                                                                                If SIDOrganizzazioneMaschera = SIDOrganizzazione Or SIDFornitore = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                                                    ' And binds tighter than Or in Visual Basic, so this
                                                                                                    ' reads as (no supplier and the organization allows
                                                                                                    ' cancelling supplier-less tickets) or (a supplier
                                                                                                    ' and the contract allows cancelling). Adding a term
                                                                                                    ' without brackets changes which side it joins. A
                                                                                                    ' refusal gives -349 for a ticket with no supplier
                                                                                                    ' and -350 for one with a supplier.
                                                                                                    If SIDFornitore = AAA_Funzioni_Visual_Basic.GUID_NULLO And ConsentiAnnullamentoChiamateSenzaFornitoreEContratto _
                                                                                                       Or SIDFornitore <> AAA_Funzioni_Visual_Basic.GUID_NULLO And ConsentiAnnullamentoChiamate Then
                                                                                                        ' The organization's window applies to tickets
                                                                                                        ' without a supplier, and the contract's window to
                                                                                                        ' all others.
                                                                                                        If SIDFornitore = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                                                            ' The window starts at DataApertura, read into
                                                                                                            ' DataSalvataggio, and is checked against a fresh
                                                                                                            ' Now() rather than OraCorrente. Example: opened at
                                                                                                            ' 10:00 with 30 minutes gives 10:30, so cancelling
                                                                                                            ' is allowed only while Now() is before 10:30. With
                                                                                                            ' 0 or negative minutes the window has already
                                                                                                            ' closed, and only SwIgnoraScadenzaTempo can let the
                                                                                                            ' ticket through.
                                                                                                            If DateAdd(DateInterval.Minute, MinutiPerAnnullamentoChiamataSenzaFornitoreEContratto, DataSalvataggio) > Now() Then
                                                                                                                SwAnnullaTicket = True
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' Example: for a ticket opened at 09:00 with a
                                                                                                            ' 60-minute contract window, a call at 09:45 sets
                                                                                                            ' the flag and a call at 10:05 does not.
                                                                                                            If DateAdd(DateInterval.Minute, MinutiPerAnnullamentoChiamataUtente, DataSalvataggio) > Now() Then
                                                                                                                SwAnnullaTicket = True
                                                                                                            End If
                                                                                                        End If

                                                                                                        ' SwIgnoraScadenzaTempo skips only the time window.
                                                                                                        ' The permission flags checked above still apply, so
                                                                                                        ' an organization or contract that forbids
                                                                                                        ' cancelling cannot be overridden here. A closed
                                                                                                        ' window without the override gives -392.
                                                                                                        If SwAnnullaTicket Or SwIgnoraScadenzaTempo = True Then
                                                                                                            '*** *** *** Aggiornamento chiamata *** *** ***
                                                                                                            If SwAttivaLogChiamate Then
                                                                                                                ' One modification number is taken per cancellation,
                                                                                                                ' and only when logging is active. The same value
                                                                                                                ' goes into
                                                                                                                ' StoricoChiamate.UltimoProgressivoModifica, the
                                                                                                                ' StoricoChiamateLogModifiche row and every
                                                                                                                ' field-change row below, which ties them together.
                                                                                                                ' With logging off, the old value is written back
                                                                                                                ' unchanged.
                                                                                                                UltimoProgressivoModifica += 1
                                                                                                            End If

                                                                                                            ' This is a guard on the stored DataModifica: the
                                                                                                            ' row must have last changed strictly before
                                                                                                            ' OraCorrente. A row stamped at or after this run's
                                                                                                            ' own timestamp, for example by a concurrent change
                                                                                                            ' or a clock ahead of this server, is refused with
                                                                                                            ' -127 and nothing is written.
                                                                                                            If UltimaModificaSuDB < OraCorrente Then
                                                                                                                ' SwInDebug is set False at its declaration and is
                                                                                                                ' not changed in this procedure, so the first term
                                                                                                                ' holds and any operator passes. With it True, only
                                                                                                                ' the operator assigned to the ticket could cancel,
                                                                                                                ' compared as binary SID text. Otherwise the result
                                                                                                                ' is -88.
                                                                                                                If Not SwInDebug Or SwInDebug And Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnato) = Funzioni_di_conversione.BinaryToString(SIDOperatoreCorrente) Then
                                                                                                                    '*** *** *** Effettua il downgrade del contratto *** *** ***
                                                                                                                    If TipoContrattoCorrente = TipoContratto.A_CONSUMO AndAlso NumeroTicketContrattoUsati > 0 Then
                                                                                                                        '*** *** *** Diminuisce i ticket utilizzati *** *** ***
                                                                                                                        NumeroTicketContrattoUsati -= 1

                                                                                                                        ' The new count is written as an absolute value
                                                                                                                        ' computed from the number read earlier in this same
                                                                                                                        ' transaction, not as a decrement in SQL. Example: 5
                                                                                                                        ' used tickets read, 4 written back.
                                                                                                                        StringaQuery = "update Contratti" & _
                                                                                                                                       " set NumeroTicketUsati = " & NumeroTicketContrattoUsati.ToString & _
                                                                                                                                       " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                                                                                       "   and SIDFornitore = '" & SIDFornitore.ToString & "'" & _
                                                                                                                                       "   and SIDContratto = '" & SIDContratto.ToString & "'"

                                                                                                                        ' The Contratti update filters on organization,
                                                                                                                        ' supplier and contract together.
                                                                                                                        ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                        ComandoDB.Transaction = TransazioneDB

                                                                                                                        '*** *** *** Aggiorna la riga *** *** ***
                                                                                                                        Progressivo = 11
                                                                                                                        ' Step 11 writes the reduced count. It runs only for
                                                                                                                        ' a consumption contract with tickets in use.
                                                                                                                        Try
                                                                                                                            ComandoDB.ExecuteNonQuery()
                                                                                                                        Catch ERR As Exception
                                                                                                                            ' A failure leaves SwFatalError set, so the ticket
                                                                                                                            ' update is skipped and the Else below rolls back
                                                                                                                            ' with -1.
                                                                                                                            SwFatalError = True
                                                                                                                            StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                            PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                    End If

                                                                                                                    ' Reached when step 11 succeeded or was not needed.
                                                                                                                    ' The Else of this If rolls back with -1.
                                                                                                                    If Not SwFatalError Then
                                                                                                                        ' DataAnnullamento and DataModifica both take
                                                                                                                        ' OraCorrente, as do all log rows below. Every row
                                                                                                                        ' touched by one cancellation therefore carries the
                                                                                                                        ' same timestamp.
                                                                                                                        StringaQuery = "update StoricoChiamate" & _
                                                                                                                                       " set SIDOperatoreAnnullamento = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreCorrente) & "," & _
                                                                                                                                       "   DataAnnullamento = " & Funzioni_di_conversione.TimeToSQLString(OraCorrente) & "," & _
                                                                                                                                       "   DataModifica = " & Funzioni_di_conversione.TimeToSQLString(OraCorrente) & ","

                                                                                                                        ' DataLavorazioneCorrente is cleared only when a
                                                                                                                        ' work period is open. The matching work-period
                                                                                                                        ' close and the field-change log use the same test,
                                                                                                                        ' so all three act together or not at all.
                                                                                                                        If DataLavorazioneCorrente <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                                                            ' The trailing comma is needed because the operator
                                                                                                                            ' and counter assignments follow.
                                                                                                                            StringaQuery = StringaQuery & _
                                                                                                                                       "   DataLavorazioneCorrente = NULL,"
                                                                                                                        End If

                                                                                                                        ' The stored UltimoProgressivoModifica is the value
                                                                                                                        ' taken above. It is unchanged when logging is off.
                                                                                                                        StringaQuery = StringaQuery & _
                                                                                                                                       "   SIDOperatoreModifica = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreCorrente) & "," & _
                                                                                                                                       "   UltimoProgressivoModifica = " & UltimoProgressivoModifica & _
                                                                                                                                       " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                                                                                       "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'" & _
                                                                                                                                       "   and AnnoRiferimento = " & AnnoRiferimento.ToString & _
                                                                                                                                       "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                        ' The update touches only the row named by the four
                                                                                                                        ' procedure arguments.
                                                                                                                        ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                        ComandoDB.Transaction = TransazioneDB

                                                                                                                        '*** *** *** Aggiorna la riga *** *** ***
                                                                                                                        Progressivo = 12
                                                                                                                        ' Step 12 stamps the cancellation on the ticket row.
                                                                                                                        Try
                                                                                                                            ComandoDB.ExecuteNonQuery()
                                                                                                                        Catch ERR As Exception
                                                                                                                            ' A failure here also undoes step 11, through the -1
                                                                                                                            ' rollback in the Else of the next If.
                                                                                                                            SwFatalError = True
                                                                                                                            StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                            PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                        End Try

                                                                                                                        ' The Else of this If rolls back with -1 when step
                                                                                                                        ' 12 failed.
                                                                                                                        If Not SwFatalError Then
                                                                                                                            ' This is the same open-period test used to build
                                                                                                                            ' the update, so the period is closed exactly when
                                                                                                                            ' the column was cleared.
                                                                                                                            If DataLavorazioneCorrente <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                                                                ' This closes the open work period, identified by
                                                                                                                                ' the UltimoProgressivoLavorazione value read with
                                                                                                                                ' the ticket, by stamping its end with OraCorrente.
                                                                                                                                StringaQuery = "update StoricoChiamatePeriodiLavorazione" & _
                                                                                                                                               "   set DataFineLavorazione = " & Funzioni_di_conversione.TimeToSQLString(OraCorrente) & _
                                                                                                                                               " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                                                                                               "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'" & _
                                                                                                                                               "   and AnnoRiferimento = " & AnnoRiferimento.ToString & _
                                                                                                                                               "   and NumeroChiamata = " & NumeroChiamata.ToString & _
                                                                                                                                               "   and ProgressivoLavorazione = " & UltimaLavorazione.ToString

                                                                                                                                ' Closing the period adds no new row; it only sets
                                                                                                                                ' the end date on the existing one.
                                                                                                                                ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                                ComandoDB.Transaction = TransazioneDB

                                                                                                                                '*** *** *** Aggiorna la riga *** *** ***
                                                                                                                                Progressivo = 13
                                                                                                                                ' Step 13 closes the work period.
                                                                                                                                Try
                                                                                                                                    ComandoDB.ExecuteNonQuery()
                                                                                                                                Catch ERR As Exception
                                                                                                                                    ' A failure here undoes steps 11 and 12 through the
                                                                                                                                    ' -1 rollback below.
                                                                                                                                    SwFatalError = True
                                                                                                                                    StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                                    PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                            ' The Else of this If rolls back with -1 when step
                                                                                                                            ' 13 failed.
                                                                                                                            If Not SwFatalError Then
                                                                                                                                ' AndAlso stops at IsNull, so ToString is reached
                                                                                                                                ' only for a note that has a value.
                                                                                                                                If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
                                                                                                                                    ' A note that is empty or only spaces is not stored.
                                                                                                                                    ' SIDUnico gets a new Guid for every inserted note.
                                                                                                                                    StringaQuery = "insert into StoricoChiamateWorkLog" & _
                                                                                                                                                   " (SIDOrganizzazione," & _
                                                                                                                                                   " SIDTipoChiamata," & _
                                                                                                                                                   " AnnoRiferimento," & _
                                                                                                                                                   " NumeroChiamata," & _
                                                                                                                                                   " DataCreazione," & _
                                                                                                                                                   " SIDUnico," & _
                                                                                                                                                   " TestoWorkInfo," & _
                                                                                                                                                   " SwPublic," & _
                                                                                                                                                   " SIDOperatoreCreazione)" & _
                                                                                                                                                   " values('" & SIDOrganizzazione.ToString & "'," & _
                                                                                                                                                   "'" & SIDTipoChiamata.ToString & "'," & _
                                                                                                                                                   "" & AnnoRiferimento.ToString & "," & _
                                                                                                                                                   "" & NumeroChiamata.ToString & "," & _
                                                                                                                                                   "" & Funzioni_di_conversione.TimeToSQLString(OraCorrente) & "," & _
                                                                                                                                                   "'" & System.Guid.NewGuid.ToString() & "'," & _
                                                                                                                                                   "@TestoWorkInfo," & _
                                                                                                                                                   "" & SwPublic.ToSqlByte.ToString & "," & _
                                                                                                                                                   "" & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreCorrente) & ")"

                                                                                                                                    ' The note is the only value sent as a parameter.
                                                                                                                                    ' All other values are inlined into the text.
                                                                                                                                    ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                                    ComandoDB.Transaction = TransazioneDB
                                                                                                                                    ' The note text goes in as an nvarchar(max)
                                                                                                                                    ' parameter, size -1, so its full length and any
                                                                                                                                    ' quotes are kept as given.
                                                                                                                                    ComandoDB.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString

                                                                                                                                    '*** *** *** Aggiorna la riga *** *** ***
                                                                                                                                    Progressivo = 14
                                                                                                                                    ' Step 14 inserts the note.
                                                                                                                                    Try
                                                                                                                                        ComandoDB.ExecuteNonQuery()
                                                                                                                                    Catch ERR As Exception
                                                                                                                                        ' A failure here undoes all earlier writes through
                                                                                                                                        ' the -1 rollback below.
                                                                                                                                        SwFatalError = True
                                                                                                                                        StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                                        PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                End If

                                                                                                                                ' The Else of this If rolls back with -1 when step
                                                                                                                                ' 14 failed.
                                                                                                                                If Not SwFatalError Then
                                                                                                                                    'LOG ASSEGNAZIONI
                                                                                                                                    If SwAttivaLogChiamate Then
                                                                                                                                        ' This is a second server rule, separate from the
                                                                                                                                        ' HomeServer check. The change logs may be written
                                                                                                                                        ' only on the server named in TicketServerModifica.
                                                                                                                                        ' When logging is on and this server is not that
                                                                                                                                        ' one, the whole cancellation is rolled back with
                                                                                                                                        ' -94, not just the logging.
                                                                                                                                        If TestoTicketServerModifica.Trim.ToUpper = NomeStoredCorrente.Trim.ToUpper Then
                                                                                                                                            ' This read runs inside the same transaction after
                                                                                                                                            ' the update, so it returns the status after
                                                                                                                                            ' cancellation. That status is compared with the one
                                                                                                                                            ' from FNTicketStatus read before any change.
                                                                                                                                            StatoChiamata = AAA_Funzioni_Visual_Basic_con_transazione.Tran_LeggiStatoChiamata(ConnessioneDB, TransazioneDB, CType(SIDOrganizzazione, Guid), CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer))

                                                                                                                                            ' The status log row and the status field-change row
                                                                                                                                            ' are written only when the status actually changed.
                                                                                                                                            If StatoChiamataPrima <> StatoChiamata Then
                                                                                                                                                ' The log sequence is advanced by computing +1
                                                                                                                                                ' inline, without changing the local variable. That
                                                                                                                                                ' way this update and the insert that follows both
                                                                                                                                                ' use the same number. Incrementing the variable
                                                                                                                                                ' here would make the two disagree.
                                                                                                                                                StringaQuery = "update StoricoChiamate" & _
                                                                                                                                                               " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString & _
                                                                                                                                                               " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                                                                                                                                                               "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'" & _
                                                                                                                                                               "   and AnnoRiferimento = " & AnnoRiferimento.ToString & _
                                                                                                                                                               "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                                ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                                                ComandoDB.Transaction = TransazioneDB

                                                                                                                                                '*** *** *** Aggiorna la riga *** *** ***
                                                                                                                                                Progressivo = 15
                                                                                                                                                ' Step 15 advances the stored status-log counter.
                                                                                                                                                Try
                                                                                                                                                    ComandoDB.ExecuteNonQuery()
                                                                                                                                                Catch ERR As Exception
                                                                                                                                                    ' This handler leaves Ritorno unset. The Else of the
                                                                                                                                                    ' next If assigns -1 instead.
                                                                                                                                                    SwFatalError = True
                                                                                                                                                    StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                                                    PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                                                End Try

                                                                                                                                                ' Step 16 runs only if step 15 succeeded.
                                                                                                                                                If Not SwFatalError Then
                                                                                                                                                    ' The logged status is computed by FNTicketStatus at
                                                                                                                                                    ' insert time, after the update. Group and assigned
                                                                                                                                                    ' operator are the values read before cancelling;
                                                                                                                                                    ' cancellation does not change them in this
                                                                                                                                                    ' procedure.
                                                                                                                                                    StringaQuery = "insert into StoricoChiamateLogStatoEAssegnazioni" & _
                                                                                                                                                                   "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo," & _
                                                                                                                                                                   "   StatoChiamata, SIDTipoGruppoSupporto1," & _
                                                                                                                                                                   "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato," & _
                                                                                                                                                                   "   DataModifica, SIDOperatoreModifica)" & _
                                                                                                                                                                   " values('" & SIDOrganizzazione.ToString & "'," & _
                                                                                                                                                                   "'" & SIDTipoChiamata.ToString & "'," & _
                                                                                                                                                                   "" & AnnoRiferimento.ToString & "," & _
                                                                                                                                                                   "" & NumeroChiamata.ToString & ","

                                                                                                                                                    '*** *** *** Prepara il log delle modifiche all'assegnazione del ticket *** *** ***
                                                                                                                                                    StringaQuery = StringaQuery & "" & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString & "," & _
                                                                                                                                                                                  "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "'," & _
                                                                                                                                                                                  "'" & SIDTipoChiamata.ToString & "'," & _
                                                                                                                                                                                  "" & AnnoRiferimento.ToString & "," & _
                                                                                                                                                                                  "" & NumeroChiamata.ToString & ")," & _
                                                                                                                                                                                  "'" & SIDTipoGruppoSupporto1.ToString & "'," & _
                                                                                                                                                                                  "'" & SIDTipoGruppoSupporto2.ToString & "'," & _
                                                                                                                                                                                  "'" & SIDGruppoSupporto.ToString & "'," & _
                                                                                                                                                                                  "" & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato) & "," & _
                                                                                                                                                                                  "" & Funzioni_di_conversione.TimeToSQLString(OraCorrente) & "," & _
                                                                                                                                                                                  "" & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreCorrente) & ")"

                                                                                                                                                    ' Step 16 uses the sequence number set by step 15.
                                                                                                                                                    ' Both are undone together if either fails.
                                                                                                                                                    ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                                                    ComandoDB.Transaction = TransazioneDB

                                                                                                                                                    '*** *** *** Aggiorna la riga *** *** ***
                                                                                                                                                    Progressivo = 16
                                                                                                                                                    ' Step 16 inserts the status log row.
                                                                                                                                                    Try
                                                                                                                                                        ComandoDB.ExecuteNonQuery()
                                                                                                                                                    Catch ERR As Exception
                                                                                                                                                        SwFatalError = True
                                                                                                                                                        ' Ritorno is set inside this handler because the
                                                                                                                                                        ' rollback it leads to, in the Else of the mail
                                                                                                                                                        ' step, assigns no code of its own. Any new failure
                                                                                                                                                        ' in this logging block must set Ritorno itself, or
                                                                                                                                                        ' the caller gets whatever value was there before.
                                                                                                                                                        Ritorno = -1
                                                                                                                                                        StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                                                        PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                                                    End Try
                                                                                                                                                Else
                                                                                                                                                    ' Step 15 does not set Ritorno in its handler, so
                                                                                                                                                    ' its failure is given -1 here instead.
                                                                                                                                                    Ritorno = -1
                                                                                                                                                End If
                                                                                                                                            End If

                                                                                                                                            ' This is the header row of the modification. The
                                                                                                                                            ' field-change rows below must use the same
                                                                                                                                            ' UltimoProgressivoModifica to belong to it.
                                                                                                                                            If Not SwFatalError Then
                                                                                                                                                '*** *** *** Registra la modifica da guardare sul log generale delle modifiche *** *** ***
                                                                                                                                                StringaQuery = "insert into StoricoChiamateLogModifiche" & _
                                                                                                                                                               " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica," & _
                                                                                                                                                               " DataModifica, SIDOperatoreModifica)" & _
                                                                                                                                                               " values('" & SIDOrganizzazione.ToString & "'," & _
                                                                                                                                                               "'" & SIDTipoChiamata.ToString & "'," & _
                                                                                                                                                               "" & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", " & _
                                                                                                                                                               "" & UltimoProgressivoModifica & "," & _
                                                                                                                                                               "" & Funzioni_di_conversione.TimeToSQLString(OraCorrente) & "," & _
                                                                                                                                                               "" & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreCorrente) & ")"

                                                                                                                                                ' The header row carries the modification number
                                                                                                                                                ' that was raised once at the start of the write
                                                                                                                                                ' phase.
                                                                                                                                                ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                                                ComandoDB.Transaction = TransazioneDB

                                                                                                                                                '*** *** *** Registra la modifica *** *** ***
                                                                                                                                                Progressivo = 17
                                                                                                                                                ' Step 17 writes the modification header.
                                                                                                                                                Try
                                                                                                                                                    ComandoDB.ExecuteNonQuery()
                                                                                                                                                Catch ERR As Exception
                                                                                                                                                    ' Every handler from step 16 onward sets Ritorno
                                                                                                                                                    ' itself, because the rollback after the logging
                                                                                                                                                    ' block assigns no code.
                                                                                                                                                    SwFatalError = True
                                                                                                                                                    Ritorno = -1
                                                                                                                                                    StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                                                    PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                            End If

                                                                                                                                            ' The status field-change row follows the header.
                                                                                                                                            If Not SwFatalError Then
                                                                                                                                                ' This is the same status test used for the status
                                                                                                                                                ' log rows.
                                                                                                                                                If StatoChiamataPrima <> StatoChiamata Then
                                                                                                                                                    '*** *** *** Registra la modifica da guardare sul log generale delle modifiche *** *** ***
                                                                                                                                                    StringaQuery = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, _
                                                                                                                                                                                                                     SIDTipoChiamata, _
                                                                                                                                                                                                                     AnnoRiferimento, _
                                                                                                                                                                                                                     NumeroChiamata, _
                                                                                                                                                                                                                     UltimoProgressivoModifica, _
                                                                                                                                                                                                                     CodiceCampoModificatoInChiamata.CampoStatusChiamata, _
                                                                                                                                                                                                                     CByte(StatoChiamataPrima).ToString, _
                                                                                                                                                                                                                     CByte(StatoChiamata).ToString _
                                                                                                                                                                                                                     )

                                                                                                                                                    ' The helper returns the complete SQL text, which
                                                                                                                                                    ' runs like the inline queries.
                                                                                                                                                    ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                                                    ComandoDB.Transaction = TransazioneDB

                                                                                                                                                    '*** *** *** Registra la modifica *** *** ***
                                                                                                                                                    Progressivo = 18
                                                                                                                                                    ' Step 18 logs the status change.
                                                                                                                                                    Try
                                                                                                                                                        ComandoDB.ExecuteNonQuery()
                                                                                                                                                    Catch ERR As Exception
                                                                                                                                                        SwFatalError = True
                                                                                                                                                        Ritorno = -1
                                                                                                                                                        StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                                                        PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                                                    End Try
                                                                                                                                                End If
                                                                                                                                            End If

                                                                                                                                            ' The DataLavorazioneCorrente field-change row comes
                                                                                                                                            ' next.
                                                                                                                                            If Not SwFatalError Then
                                                                                                                                                ' The field-change row is written only when a work
                                                                                                                                                ' period was open, matching the clearing of
                                                                                                                                                ' DataLavorazioneCorrente above.
                                                                                                                                                If DataLavorazioneCorrente <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                                                                                    '*** *** *** Registra la modifica da guardare sul log generale delle modifiche *** *** ***
                                                                                                                                                    StringaQuery = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, _
                                                                                                                                                                                                                    SIDTipoChiamata, _
                                                                                                                                                                                                                    AnnoRiferimento, _
                                                                                                                                                                                                                    NumeroChiamata, _
                                                                                                                                                                                                                    UltimoProgressivoModifica, _
                                                                                                                                                                                                                    CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, _
                                                                                                                                                                                                                    CType(DataLavorazioneCorrente, Date), _
                                                                                                                                                                                                                    CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, Date) _
                                                                                                                                                                                                                    )

                                                                                                                                                    '*** *** *** Prepara la modifica *** *** ***
                                                                                                                                                    ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                                                    ComandoDB.Transaction = TransazioneDB

                                                                                                                                                    '*** *** *** Registra la modifica *** *** ***
                                                                                                                                                    Progressivo = 19
                                                                                                                                                    ' Step 19 logs DataLavorazioneCorrente going from
                                                                                                                                                    ' its old value to DATA_DUMMY.
                                                                                                                                                    Try
                                                                                                                                                        ComandoDB.ExecuteNonQuery()
                                                                                                                                                    Catch ERR As Exception
                                                                                                                                                        SwFatalError = True
                                                                                                                                                        Ritorno = -1
                                                                                                                                                        StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                                                        PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                                                    End Try
                                                                                                                                                End If
                                                                                                                                            End If

                                                                                                                                            ' DataAnnullamento was DATA_DUMMY, meaning unset, to
                                                                                                                                            ' get this far, so the change is logged from
                                                                                                                                            ' DATA_DUMMY to OraCorrente.
                                                                                                                                            If Not SwFatalError Then
                                                                                                                                                '*** *** *** Registra la modifica da guardare sul log generale delle modifiche *** *** ***
                                                                                                                                                StringaQuery = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, _
                                                                                                                                                                                                                SIDTipoChiamata, _
                                                                                                                                                                                                                AnnoRiferimento, _
                                                                                                                                                                                                                NumeroChiamata, _
                                                                                                                                                                                                                UltimoProgressivoModifica, _
                                                                                                                                                                                                                CodiceCampoModificatoInChiamata.CampoDataAnnullamento, _
                                                                                                                                                                                                                CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, Date), _
                                                                                                                                                                                                                OraCorrente _
                                                                                                                                                                                                                )

                                                                                                                                                '*** *** *** Prepara la modifica *** *** ***
                                                                                                                                                ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                                                ComandoDB.Transaction = TransazioneDB

                                                                                                                                                '*** *** *** Registra la modifica *** *** ***
                                                                                                                                                Progressivo = 20
                                                                                                                                                ' Step 20 logs the new DataAnnullamento.
                                                                                                                                                Try
                                                                                                                                                    ComandoDB.ExecuteNonQuery()
                                                                                                                                                Catch ERR As Exception
                                                                                                                                                    SwFatalError = True
                                                                                                                                                    Ritorno = -1
                                                                                                                                                    StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                                                    PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                            End If

                                                                                                                                            ' This always records the current operator as the
                                                                                                                                            ' one who made the change. There is no earlier value
                                                                                                                                            ' in the log, so Nothing is passed in its place.
                                                                                                                                            If Not SwFatalError Then
                                                                                                                                                '*** *** *** Registra la modifica da guardare sul log generale delle modifiche *** *** ***
                                                                                                                                                StringaQuery = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, _
                                                                                                                                                                                                               SIDTipoChiamata, _
                                                                                                                                                                                                               AnnoRiferimento, _
                                                                                                                                                                                                               NumeroChiamata, _
                                                                                                                                                                                                               UltimoProgressivoModifica, _
                                                                                                                                                                                                               CodiceCampoModificatoInChiamata.CampoSIDOperatoreAnnullamento, _
                                                                                                                                                                                                               Nothing, _
                                                                                                                                                                                                               SIDOperatoreCorrente _
                                                                                                                                                                                                               )

                                                                                                                                                ComandoDB = New SqlCommand(StringaQuery, ConnessioneDB)
                                                                                                                                                ComandoDB.Transaction = TransazioneDB

                                                                                                                                                '*** *** *** Registra la modifica *** *** ***
                                                                                                                                                Progressivo = 21
                                                                                                                                                ' Step 21 logs the cancelling operator and is the
                                                                                                                                                ' last database step.
                                                                                                                                                Try
                                                                                                                                                    ComandoDB.ExecuteNonQuery()
                                                                                                                                                Catch ERR As Exception
                                                                                                                                                    SwFatalError = True
                                                                                                                                                    Ritorno = -1
                                                                                                                                                    StringaErrore = "[" & SorgenteProcedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
                                                                                                                                                    PipeComunicazione.Send(StringaErrore.ToString)
                                                                                                                                                End Try
                                                                                                                                            End If
                                                                                                                                        Else
                                                                                                                                            ' Reached when logging is on but the current server
                                                                                                                                            ' is not TicketServerModifica. Nothing has been
                                                                                                                                            ' logged yet, and every earlier write is still
                                                                                                                                            ' pending in the transaction.
                                                                                                                                            SwFatalError = True
                                                                                                                                            ' -94 is kept because the rollback branch below
                                                                                                                                            ' assigns no code.
                                                                                                                                            Ritorno = -94
                                                                                                                                        End If
                                                                                                                                    End If

                                                                                                                                    ' This is reached with SwFatalError False when
                                                                                                                                    ' logging is off, or when every logging step
                                                                                                                                    ' succeeded.
                                                                                                                                    If Not SwFatalError Then
                                                                                                                                        '*** *** *** Effettua l'invio del messaggio *** *** ***
                                                                                                                                        OggettoMessaggio = New OggettoMail(ConnessioneDB, TransazioneDB, SIDOrganizzazione)
                                                                                                                                        ' The mail object uses the same connection and
                                                                                                                                        ' transaction, so it sees the cancellation before
                                                                                                                                        ' the commit. Its result only chooses between 2 and
                                                                                                                                        ' 20: the commit below runs either way, and a failed
                                                                                                                                        ' mail send does not undo the cancellation.
                                                                                                                                        If OggettoMessaggio.InviaMessaggi_TicketAnnullamento(SIDTipoChiamata, _
                                                                                                                                                                                             AnnoRiferimento, _
                                                                                                                                                                                             NumeroChiamata, _
                                                                                                                                                                                             StatoChiamataPrima, _
                                                                                                                                                                                             TestoWorkinfo, _
                                                                                                                                                                                             SwPublic) Then

                                                                                                                                            ' 2 means committed and mails reported sent.
                                                                                                                                            Ritorno = 2
                                                                                                                                        Else
                                                                                                                                            ' 20 still commits: the ticket is cancelled, only
                                                                                                                                            ' the notification reported failure.
                                                                                                                                            Ritorno = 20
                                                                                                                                        End If

                                                                                                                                        ' The only commit in the procedure. It is reached
                                                                                                                                        ' only when no step set SwFatalError. All earlier
                                                                                                                                        ' writes, including the returned contract ticket,
                                                                                                                                        ' become visible together.
                                                                                                                                        TransazioneDB.Commit()
                                                                                                                                    Else
                                                                                                                                        '*** *** *** Rollback della transazione *** *** ***
                                                                                                                                        TransazioneDB.Rollback()
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    ' Rollback for a failed step 14, the note insert.
                                                                                                                                    TransazioneDB.Rollback()
                                                                                                                                    Ritorno = -1
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                ' Rollback for a failed step 13, the work-period
                                                                                                                                ' close.
                                                                                                                                TransazioneDB.Rollback()
                                                                                                                                Ritorno = -1
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' Rollback for a failed step 12, the ticket update.
                                                                                                                            TransazioneDB.Rollback()
                                                                                                                            Ritorno = -1
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        ' Rollback for a failed step 11, the contract ticket
                                                                                                                        ' count.
                                                                                                                        TransazioneDB.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' The operator check failed, which can happen only
                                                                                                                    ' when SwInDebug is True.
                                                                                                                    TransazioneDB.Rollback()
                                                                                                                    Ritorno = -88
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' The ticket's DataModifica was not strictly earlier
                                                                                                                ' than OraCorrente.
                                                                                                                TransazioneDB.Rollback()
                                                                                                                Ritorno = -127
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' The cancel window had run out and
                                                                                                            ' SwIgnoraScadenzaTempo was not set.
                                                                                                            TransazioneDB.Rollback()
                                                                                                            Ritorno = -392
                                                                                                        End If
                                                                                                    Else
                                                                                                        ' The permission was refused, and the code returned
                                                                                                        ' depends on whether the ticket has a supplier.
                                                                                                        TransazioneDB.Rollback()
                                                                                                        ' Example: a supplier-less ticket in an organization
                                                                                                        ' that forbids such cancellations gives -349.
                                                                                                        If SIDFornitore = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                                                            Ritorno = -349
                                                                                                        Else
                                                                                                            ' A ticket with a supplier whose contract forbids
                                                                                                            ' cancelling gives -350.
                                                                                                            Ritorno = -350
                                                                                                        End If
                                                                                                    End If
                                                                                                Else
                                                                                                    ' A supplier was set, but no contract row of this
                                                                                                    ' organization was found.
                                                                                                    TransazioneDB.Rollback()
                                                                                                    Ritorno = -48
                                                                                                End If
                                                                                            Else
                                                                                                ' Rollback for a failed step 10, the contract read.
                                                                                                TransazioneDB.Rollback()
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else
                                                                                            ' A supplier was set, but no Fornitori row matches
                                                                                            ' both the organization and the supplier.
                                                                                            TransazioneDB.Rollback()
                                                                                            Ritorno = -339
                                                                                        End If
                                                                                    Else
                                                                                        ' Rollback for a failed step 9, the supplier read.
                                                                                        TransazioneDB.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' The ticket is listed as a dependent of another
                                                                                    ' ticket.
                                                                                    TransazioneDB.Rollback()
                                                                                    Ritorno = -361
                                                                                End If
                                                                            Else
                                                                                ' Rollback for a failed step 8, the reverse
                                                                                ' dependency count.
                                                                                TransazioneDB.Rollback()
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            ' The ticket has dependents of its own.
                                                                            TransazioneDB.Rollback()
                                                                            Ritorno = -360
                                                                        End If
                                                                    Else
                                                                        ' Rollback for a failed step 7, the dependents
                                                                        ' count.
                                                                        TransazioneDB.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    ' The ticket was already cancelled.
                                                                    TransazioneDB.Rollback()
                                                                    Ritorno = -351
                                                                End If
                                                            Else
                                                                ' The ticket is suspended.
                                                                TransazioneDB.Rollback()
                                                                Ritorno = -258
                                                            End If
                                                        Else
                                                            ' The ticket is closed.
                                                            TransazioneDB.Rollback()
                                                            Ritorno = -87
                                                        End If
                                                    Else
                                                        ' No ticket was found for this organization, type,
                                                        ' year and number.
                                                        TransazioneDB.Rollback()
                                                        Ritorno = -86
                                                    End If
                                                Else
                                                    ' Rollback for a failed step 6, the ticket read.
                                                    TransazioneDB.Rollback()
                                                    Ritorno = -1
                                                End If
                                            Else
                                                ' The current server is not the organization's
                                                ' HomeServer.
                                                TransazioneDB.Rollback()
                                                Ritorno = -6
                                            End If
                                        Else
                                            ' The organization does not exist.
                                            TransazioneDB.Rollback()
                                            Ritorno = -5
                                        End If
                                    Else
                                        ' Rollback for a failed step 5, the organization read.
                                        TransazioneDB.Rollback()
                                        Ritorno = -1
                                    End If
                                Else
                                    ' Configurazione reports an update in progress, or has no row
                                    ' at all.
                                    TransazioneDB.Rollback()
                                    Ritorno = -4
                                End If
                            Else
                                ' Rollback for a failed step 4, the Configurazione read.
                                TransazioneDB.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            ' The value from LX001 did not match the one derived from the current
                            ' year.
                            TransazioneDB.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        ' Rollback for a failed step 3, the LX001 execution.
                        TransazioneDB.Rollback()
                        Ritorno = -1
                    End If
                Else
                    ' Rollback for a failed step 2, building the LX001 command.
                    TransazioneDB.Rollback()
                    Ritorno = -1
                End If
            Else
                ' Rollback for a failed step 1, the server and login read.
                TransazioneDB.Rollback()
                Ritorno = -1
            End If

        Catch ERR As Exception
            ' This is the handler for anything not caught by a per-step Try, such as a null read
            ' by GetString, GetInt32 or CInt. The "0000 - LP:" form, together with the last
            ' Progressivo assigned, tells it apart from the per-step messages and shows how far
            ' the procedure got.
            StringaErrore = "[" & SorgenteProcedura.ToString & " - 0000 - LP: " & Right("0000" & Progressivo.ToString, 4) & "] - " & ERR.Message
            ' The message is sent before any cleanup, so it reaches the client even if the
            ' rollback below throws.
            PipeComunicazione.Send(StringaErrore.ToString)

            ' An open reader would block further commands on the connection, including the
            ' rollback below, so it is closed first.
            If Not LetturaEffettuataDB Is Nothing AndAlso Not LetturaEffettuataDB.IsClosed Then
                LetturaEffettuataDB.Close()
            End If

            ' When the failure happens before BeginTransaction, TransazioneDB is still Nothing and
            ' there is nothing to roll back.
            If Not TransazioneDB Is Nothing Then
                ' Undoes every write made so far in this call.
                TransazioneDB.Rollback()
            End If

            ' Unexpected exceptions all end with -1, including any raised by the mail object.
            Ritorno = -1
        Finally
            ' The Nothing check covers the rights-test path, on which the connection is never
            ' created.
            If Not ConnessioneDB Is Nothing Then
                ' Dispose runs on every path after the connection was created, whether the
                ' transaction committed, rolled back or failed.
                ConnessioneDB.Dispose()
            End If
        End Try

        '*** *** *** Punto finale di uscita "normale" *** *** ***
FineScript:
    End Sub

End Class
