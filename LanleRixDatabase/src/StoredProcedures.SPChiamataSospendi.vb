' Suspends a ticket, resumes it, or changes its suspension reason, as a SQL CLR stored procedure
' that does all its work in one transaction on the context connection. It first reads the server
' name and the caller's SID, passes the LX001 check and the Configurazione update flag, and then
' loads the organization and ticket rows. A chain of checks follows in which each refusal rolls
' back and leaves a specific negative Ritorno. A query for a NULL DataSospensione then chooses the
' branch: a new suspension, a resume (GUID_NULLO) or a change of reason. Each branch writes the
' ticket, its period rows and, when enabled, work-log, state-log and change-log rows, then sends
' notification mail on the same transaction before the commit. The results are 12 or 2 on success,
' 20 when a mail call reports failure, 23 for the permission test and -1 for technical failures.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic_con_transazione
Imports LanleRix.Database.Funzioni_di_conversione
Imports LanleRix.Database.FunzioniLogModifiche

Partial Public Class StoredProcedures
    ''' <summary>
    ''' Stored Procedure [SPChiamataSospendi]
    ''' </summary>
    ''' <param name="Ritorno">Parametro di ritorno della Stored Procedure.</param>
    ''' <param name="StringaErrore">Eventuale stringa restituita dalla Stored Procedure in caso di errore.</param>
    ''' <param name="SwTestaDirittiEsecuzione">If true then execute permission of this Stored Procedure is verified and no other operation is executed.</param>
    ''' <param name="SIDOrganizzazione">SID Organizzazione del ticket da sospendere.</param>
    ''' <param name="SIDTipoChiamata">SID Tipo Chiamata del ticket da sospendere.</param>
    ''' <param name="AnnoRiferimento">Anno di apertura del ticket da sospendere.</param>
    ''' <param name="NumeroChiamata">Numero ticket da sospendere.</param>
    ''' <param name="SIDSospensione">SID del tipo di sospensione da attribuire.</param>
    ''' <param name="TestoWorkinfo">Testo della workinfo.</param>
    ''' <param name="SwPublic">Private (false) or public (true) workinfo</param>
    <SqlProcedure()> _
    Public Shared Sub SPChiamataSospendi(<Out()> ByRef Ritorno As System.Data.SqlTypes.SqlInt32, _
                                         <Out()> ByRef StringaErrore As System.Data.SqlTypes.SqlString, _
                                         ByVal SwTestaDirittiEsecuzione As System.Data.SqlTypes.SqlBoolean, _
                                         ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, _
                                         ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, _
                                         ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16, _
                                         ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32, _
                                         ByVal SIDSospensione As System.Data.SqlTypes.SqlGuid, _
                                         <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As System.Data.SqlTypes.SqlString, _
                                         ByVal SwPublic As System.Data.SqlTypes.SqlBoolean)
        ' TM names this procedure in every error message and is passed to LX001.
        Dim TM As TipoProcedura = TipoProcedura.SPChiamataSospendi

        ' sc and sr are reused for every statement; each new SqlCommand replaces the previous one.
        Dim sc As SqlCommand = Nothing
        ' sr is shared by every query step. The outer handler checks it with IsClosed, so a reader
        ' left open by an exception is closed before the rollback.
        Dim sr As SqlDataReader = Nothing
        ' Holds the parameter most recently added to the LX001 command. After execution it is the
        ' only handle used to read the output value back.
        Dim SqlPar As SqlParameter
        ' Starts as Nothing so that Finally disposes only a connection that was actually created.
        ' The permission test leaves before it is assigned.
        Dim conn As SqlConnection = Nothing
        ' Tran starts as Nothing so the outer handler can tell whether a transaction was begun
        ' before it tries to roll back.
        Dim Tran As SqlTransaction = Nothing
        ' ContextConnection is the pipe to the caller and is used only to send error text back;
        ' database work goes through conn.
        Dim ContextConnection As SqlPipe = SqlContext.Pipe

        ' Any failed step sets this to True. Every later step tests it before running, so the
        ' first failure stops all further statements and the matching Else branch rolls back.
        Dim Errore As Boolean = False
        ' LineaProgramma is used as a column ordinal while rows are read.
        Dim LineaProgramma As Integer = 0
        ' Zero means no step has started yet. The outer handler then reports LP: 0000, which tells
        ' an early failure apart from a failure in a numbered step.
        Dim IDLavorazione As Short = 0

        ' Everything runs inside this Try, including the permission test. Any exception therefore
        ' rolls back an open transaction and returns -1, and Finally disposes the connection.
        Try
            ' The permission test returns 23 with an empty error string before any connection or
            ' transaction is opened, so the call has no other effect. Reaching this line at all
            ' means the caller could execute the procedure.
            If SwTestaDirittiEsecuzione = True Then
                ' The error text is set to an empty string rather than left unassigned, so the
                ' caller receives a defined value in both output parameters.
                StringaErrore = ""
                Ritorno = 23
                ' The jump leaves the Try block, so Finally still runs. conn is still Nothing at
                ' this point, so nothing is disposed.
                GoTo EndProcedure
            End If

            ' One clock reading is used for every timestamp this call writes: ticket row,
            ' suspension period, work period end, work log and change logs. All rows of one call
            ' therefore carry the same instant. It is also the reference for the DataModifica
            ' check and the elapsed work time.
            Dim Adesso As Date = Date.Now
            ' Day of the month of Adesso times MOLTIPLICATORE, modulo DIVISORE1. On day 17, for
            ' example, this is (17 * MOLTIPLICATORE) Mod DIVISORE1. The month index below works
            ' the same way with DIVISORE2.
            Dim Indice1 As Integer = ((DatePart(DateInterval.Day, Adesso) * MOLTIPLICATORE) Mod DIVISORE1)
            ' Indice1 and Indice2 are passed to LX001 as @I_P01 and @I_P02. Both come from the
            ' same Adesso reading as the year value tested afterwards.
            Dim Indice2 As Integer = ((DatePart(DateInterval.Month, Adesso) * MOLTIPLICATORE) Mod DIVISORE2)

            ' The default True means that nothing proceeds unless Configurazione positively
            ' reports that no update is running.
            Dim AggiornamentoInCorso As Boolean = True

            ' Filled from @@servername, trimmed and upper-cased. It is compared with the
            ' organization's HomeServer and with the three TicketServer settings, which decide
            ' where each kind of write may run.
            Dim NomeServer As String = ""
            ' Holds the trimmed caller login, or a fixed placeholder text when that column cannot
            ' be read as a string.
            Dim LoginId As String
            ' New Byte(85) allocates 86 bytes, indexes 0 to 85. The buffer is replaced by the
            ' array read from the database.
            Dim SidOperatoreNT As Byte() = New Byte(85) {}
            ' Overwritten with SIDOperatoreAssegnato from the ticket row. It drives the
            ' support-group membership check and fills the SIDOperatoreAssegnato column of the
            ' state-log rows.
            Dim SidOperatoreAssegnato As Byte() = New Byte(85) {}

            ' Receives the integer output of LX001 so it can be compared with the year-derived
            ' value.
            Dim UltimoErrore As Integer

            ' Each statement is built afresh in this string. Every block starts it with a plain
            ' assignment before appending with &=, so no text carries over between statements.
            Dim StringaSQL As String = ""
            ' Holds the name of the LX001 parameter currently being added; it keeps no state
            ' between parameters.
            Dim NomeStoredLavorazione As String = ""

            ' Created only after all writes of a branch have succeeded, on the same connection and
            ' transaction as the ticket changes.
            Dim OggMail As OggettoMail

            ' Scratch value reused by every existence lookup. It is reset to GUID_NULLO, set from
            ' the row when one comes back, and then compared with SIDOrganizzazione.
            Dim OrganizzazioneSIDOrganizzazione As Guid
            ' These settings come from the Organizzazioni row. The server names among them are
            ' stored trimmed and upper-cased for comparison with NomeServer.
            Dim OrganizzazioneHomeServer As String = ""
            ' True blocks every change to the organization's tickets with -34.
            Dim SospensioneAmministrativaAttiva As Boolean = False
            ' Must equal this server for change logging to run. When AttivaLogChiamate is on and
            ' this value names another server, the call gives -94.
            Dim OrganizzazioneTicketServerModifica As String = ""
            ' Turns on the state-log and change-log writes. It also decides whether
            ' UltimoProgressivoModifica is raised for this call.
            Dim AttivaLogChiamate As Boolean = False
            ' Must equal this server for an open work period to be closed during a suspension;
            ' otherwise the suspension is refused with -302.
            Dim OrganizzazioneTicketServerLavorazione As String = ""
            ' Must equal this server for any suspension, resume or change of reason; otherwise the
            ' result is -129.
            Dim OrganizzazioneTicketServerSospensione As String = ""
            ' Lets tickets whose supplier is GUID_NULLO pass the -121 check, and gives them
            ' suspension permission without a contract flag.
            Dim ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate As Boolean = False

            ' Read without a fallback from DataModifica and used only in the -127 check against
            ' Adesso.
            Dim DataModificaTicket As DateTime
            ' The three support-group GUIDs, with the organization, form the key of the membership
            ' check. They are also copied into every state-log row.
            Dim SIDTipoGruppoSupporto1 As Guid
            Dim SIDTipoGruppoSupporto2 As Guid
            Dim SIDGruppoSupporto As Guid
            ' The ticket's supplier. GUID_NULLO here selects the no-supplier rules in the -121,
            ' -339, contract and permission checks.
            Dim SIDFornitoreTicketAttuale As Guid
            ' The ticket's contract. It keys the Contratti lookup and chooses between -312 and
            ' -313 when permission is refused.
            Dim SIDContrattoTicketAttuale As Guid

            ' These sentinels stand for NULL until the ticket row is read: DATA_DUMMY for no date,
            ' GUID_NULLO for no reason, an empty string for no operator.
            Dim DataSospensioneVecchia As System.Data.SqlTypes.SqlDateTime = DATA_DUMMY
            ' The reason stored on the ticket before this call. It is compared with SIDSospensione
            ' to set Variazione and passed to the mail calls as the previous reason.
            Dim SidSospensioneVecchia As System.Data.SqlTypes.SqlGuid = GUID_NULLO
            ' The previous suspension operator as a login name; it is passed only to the mail
            ' calls.
            Dim OperatoreSospensioneVecchio As System.Data.SqlTypes.SqlString = ""
            ' DATA_DUMMY here means the ticket was never assigned, which gives -301.
            Dim DataAssegnazione As System.Data.SqlTypes.SqlDateTime = DATA_DUMMY
            ' Any value other than DATA_DUMMY means the ticket is closed, which gives -87.
            Dim DataChiusura As System.Data.SqlTypes.SqlDateTime = DATA_DUMMY
            ' Any value other than DATA_DUMMY means a work period is open. A new suspension then
            ' clears it on the ticket and closes the matching period row.
            Dim DataLavorazioneCorrente As System.Data.SqlTypes.SqlDateTime = DATA_DUMMY

            ' These counters are copied from the ticket row, raised locally where needed and
            ' written back. Each one also keys rows in a child table, so the value written to the
            ' ticket and the value used in the child row must be the same.
            Dim UltimoProgressivoLavorazione As Integer = 0
            ' Raised by one per call when logging is on. It keys the change-log header and every
            ' detail row of the call.
            Dim UltimoProgressivoModifica As Integer = 0
            ' Never incremented locally. The stored value plus one is used both for the ticket
            ' counter and for the new state-log row.
            Dim ProgressivoLogStatoEAssegnazione As Integer = 0
            ' Raised only for a new suspension. Resume and change of reason use it unchanged to
            ' find the open period row.
            Dim UltimoProgressivoSospensione As Integer = 0

            ' INDEFINITO remains only if the ticket row is not found; that case is stopped with
            ' -86 before the status is used.
            Dim StatusAttualeTicket As StatusChiamata = StatusChiamata.INDEFINITO
            ' Assigned only in the logging branches, after the ticket row has been updated. It
            ' holds the status read back at that point.
            Dim StatusNuovoTicket As StatusChiamata
            ' A depending ticket cannot be suspended or resumed here.
            Dim TicketDipendente As Boolean = False

            ' False by default, so a contract lookup that returns no row does not allow
            ' suspension.
            Dim SwContrattoConsentiSospensioneChiamate As Boolean = False
            ' Result of the supplier, contract and resume rules. False makes the call give -312 or
            ' -313.
            Dim StatoPrevedeSospensione As Boolean = False
            ' Set just before the -127 check. On an already suspended ticket with a non-null
            ' request, True selects the change-of-reason branch and False gives -93.
            Dim Variazione As Boolean
            ' Used as a stop flag for the work-period step.
            Dim UscitaLavorazioneEseguita As Boolean = False
            ' Combined with an operator comparison in the test that can give -88.
            Dim SwSospensioneDaSistema As Boolean = False

            ' Stays zero unless a work period was open when the ticket was suspended.
            Dim OrologioSospensione As TimeSpan = TimeSpan.Zero

            ' The context connection runs in the calling session, so every command must be given
            ' Tran. A command without it would fail while the transaction is open.
            conn = New SqlConnection("context connection=true")
            ' Opening the context connection reuses the caller's session rather than opening a new
            ' one.
            conn.Open()
            ' Every statement below runs in this transaction. A single Rollback at any refusal or
            ' failure therefore undoes all earlier writes of the call.
            Tran = conn.BeginTransaction()

            ' All three values come back in one row: server name, caller SID and caller login.
            StringaSQL = "select @@servername, suser_sid(original_login()), original_login()"

            ' The caller query runs first. Its results feed the server checks and every operator
            ' column written later.
            sc = New SqlCommand(StringaSQL, conn)
            sc.Transaction = Tran

            ' IDLavorazione is set before each step, so both the step messages and the outer
            ' handler report which step was reached. The numbers run from 1 to 35 and each
            ' identifies one statement.
            IDLavorazione = 1
            ' Each step follows the same pattern: build the command, set the step number, and
            ' execute it inside a local Try. That Try records the message and sets Errore instead
            ' of letting the exception escape.
            Try
                ' If ExecuteReader fails, sr is not assigned. Errore makes every later step skip,
                ' and the final Else rolls back with -1.
                sr = sc.ExecuteReader()

            Catch ex As Exception
                Errore = True
                ' The message combines the enum name, the step number padded to four digits and
                ' the exception text. Example: step 3 gives "[SPChiamataSospendi - 0003] - "
                ' followed by the message. It is also sent to the client through the pipe, and the
                ' same format is used after every step.
                StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                ContextConnection.Send(StringaErrore.ToString)
            End Try
            If Errore = False Then
                ' With reads only the current row. sr stays assigned after Close, and the outer
                ' handler relies on IsClosed to tell that it needs no further closing.
                With sr
                    ' With no row, NomeServer stays empty and the SID buffer keeps its initial
                    ' allocation. An empty NomeServer then matches only organizations with a blank
                    ' HomeServer.
                    If .HasRows = True Then
                        ' A select without FROM returns one row, so only one Read is made.
                        .Read()

                        ' The server name is trimmed and upper-cased once here. Every organization
                        ' server setting it is compared with is normalized the same way.
                        NomeServer = UCase(Trim(.GetString(0)))
                        ' The SID read has its own Try so that a column that cannot be converted
                        ' does not reach the outer handler and roll back the call.
                        Try
                            ' suser_sid(original_login()) names the login that opened the session,
                            ' which stays the same under impersonation. This SID is written as
                            ' operator on every row the procedure inserts or updates.
                            SidOperatoreNT = CType(.GetValue(1), Byte())
                        Catch ex As Exception
                            ' If the SID column cannot be read as a byte array, a fixed SID
                            ' literal converted by StringToBinary is used instead, so the later
                            ' statements still have an operator value.
                            SidOperatoreNT = StringToBinary("0x010100000000000512000000")
                        End Try
                        Try
                            ' Trim removes any padding around the login; the value is not checked
                            ' further.
                            LoginId = .GetString(2).Trim
                        Catch ex As Exception
                            ' The placeholder keeps LoginId assigned when column 2 cannot be read
                            ' as text, for example when it is NULL.
                            LoginId = "---\---"
                        End Try
                    End If
                    ' The context connection cannot run a second command while a reader is open on
                    ' it. Each reader in this procedure is closed before the next SqlCommand
                    ' executes, and any new query step has to keep that order.
                    .Close()
                End With

                ' Step 2 only builds the LX001 command. Its parameters are added after Errore is
                ' checked, outside the local Try.
                IDLavorazione = 2
                Try
                    ' LX001 receives the two date-derived indices and this procedure's
                    ' TipoProcedura value. Its output is compared with a year-derived value before
                    ' any data is read.
                    sc = New SqlCommand("LX001", conn)
                    ' The command text is the procedure name, so CommandType must be
                    ' StoredProcedure for the parameters to bind by name.
                    sc.CommandType = CommandType.StoredProcedure
                    sc.Transaction = Tran
                Catch ex As Exception
                    Errore = True
                    StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                    ContextConnection.Send(StringaErrore.ToString)
                End Try
                If Errore = False Then
                    NomeStoredLavorazione = "@I_P01"
                    ' Add returns the parameter it creates, so SqlPar refers to the one just added
                    ' until the next Add.
                    SqlPar = sc.Parameters.Add(NomeStoredLavorazione, SqlDbType.Int)
                    ' Indice1 is the day-derived value computed from Adesso.
                    SqlPar.Value = Indice1
                    SqlPar.Direction = ParameterDirection.Input

                    NomeStoredLavorazione = "@I_P02"
                    SqlPar = sc.Parameters.Add(NomeStoredLavorazione, SqlDbType.Int)
                    ' Indice2 is the month-derived value computed from Adesso.
                    SqlPar.Value = Indice2
                    SqlPar.Direction = ParameterDirection.Input

                    NomeStoredLavorazione = "@I_P03"
                    SqlPar = sc.Parameters.Add(NomeStoredLavorazione, SqlDbType.Int)
                    ' TM is passed as an Int parameter, so the numeric value of
                    ' TipoProcedura.SPChiamataSospendi is what LX001 receives.
                    SqlPar.Value = TM
                    SqlPar.Direction = ParameterDirection.Input

                    ' No value is set on the output parameter; its value is read back after
                    ' execution.
                    NomeStoredLavorazione = "@O_P04"
                    SqlPar = sc.Parameters.Add(NomeStoredLavorazione, SqlDbType.Int)
                    ' The Output direction lets the value LX001 assigns reach SqlPar.Value after
                    ' execution.
                    SqlPar.Direction = ParameterDirection.Output

                    ' Step 3 is the execution of LX001 itself.
                    IDLavorazione = 3
                    Try
                        ' ExecuteNonQuery is enough here because the only result read back arrives
                        ' through @O_P04.
                        sc.ExecuteNonQuery()
                    Catch ex As Exception
                        Errore = True
                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                        ContextConnection.Send(StringaErrore.ToString)
                    End Try

                    If Errore = False Then
                        ' SqlPar still refers to the last parameter added, @O_P04, so this reads
                        ' the output value. If the Add calls are reordered, or another parameter
                        ' is added after @O_P04, this line reads the wrong parameter. A DBNull
                        ' output cannot be converted by CInt and lands in the outer handler with
                        ' -1.
                        UltimoErrore = CInt(SqlPar.Value)

                        ' The output must equal the year of Adesso times MOLTIPLICATORE, modulo
                        ' DIVISORECORRETTO; any other value gives -3. The year, day and month all
                        ' come from the one Adesso reading, so the three values cannot come from
                        ' different days.
                        If UltimoErrore = (DatePart(DateInterval.Year, Adesso) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                            ' Only the first row of Configurazione is read. An empty table is
                            ' treated like an update in progress, so the procedure stops with -4.
                            StringaSQL = "select InAggiornamento from Configurazione"

                            ' A new command object replaces the LX001 command, so the LX001
                            ' parameters are not carried over to this query.
                            sc = New SqlCommand(StringaSQL, conn)
                            sc.Transaction = Tran

                            ' Step 4 reads the update flag.
                            IDLavorazione = 4
                            Try
                                sr = sc.ExecuteReader()

                            Catch ex As Exception
                                Errore = True
                                StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                ContextConnection.Send(StringaErrore.ToString)
                            End Try
                            If Errore = False Then
                                With sr
                                    If .HasRows = True Then
                                        .Read()

                                        ' GetBoolean needs a non-NULL bit column; a NULL
                                        ' InAggiornamento ends in the outer handler with -1.
                                        AggiornamentoInCorso = .GetBoolean(0)
                                    Else
                                        AggiornamentoInCorso = True
                                    End If
                                    .Close()
                                End With

                                ' While InAggiornamento is set, or Configurazione has no row,
                                ' nothing is changed and the result is -4.
                                If AggiornamentoInCorso = False Then
                                    ' The equality test after the query passes only if a row
                                    ' overwrote this variable. That is why it is reset to
                                    ' GUID_NULLO before every lookup in this procedure. Without
                                    ' the reset, a value left by an earlier lookup would let a
                                    ' later lookup that returned no row pass as if it had found a
                                    ' match.
                                    OrganizzazioneSIDOrganizzazione = GUID_NULLO

                                    ' The columns are read below by ordinal, in exactly this
                                    ' order.
                                    StringaSQL = "select SIDOrganizzazione, HomeServer, SospensioneAmministrativa, TicketServerModifica,"
                                    StringaSQL &= "   AttivaLogChiamate, TicketServerLavorazione, TicketServerSospensione,"
                                    StringaSQL &= "   ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate"
                                    StringaSQL &= " from Organizzazioni"
                                    ' Key values are written into the SQL text as quoted GUID
                                    ' literals and unquoted numbers. The same four-part key
                                    ' (organization, call type, year, number) identifies the
                                    ' ticket in every statement that follows.
                                    StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                    sc = New SqlCommand(StringaSQL, conn)
                                    sc.Transaction = Tran

                                    ' Step 5 reads the organization row.
                                    IDLavorazione = 5
                                    Try
                                        sr = sc.ExecuteReader()

                                    Catch ex As Exception
                                        Errore = True
                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                        ContextConnection.Send(StringaErrore.ToString)
                                    End Try
                                    If Errore = False Then
                                        With sr
                                            ' With no row, every organization setting keeps its
                                            ' default and the existence test below gives -5.
                                            If .HasRows = True Then
                                                .Read()

                                                ' LineaProgramma serves here as the column ordinal
                                                ' and is advanced after each read. The order of the
                                                ' reads must match the order of the select list
                                                ' exactly; inserting a column in one place shifts
                                                ' every read that follows.
                                                LineaProgramma = 0

                                                ' This GUID is the value the existence test compares
                                                ' with SIDOrganizzazione.
                                                OrganizzazioneSIDOrganizzazione = .GetGuid(LineaProgramma)
                                                LineaProgramma += 1

                                                ' GetString and GetBoolean throw on a NULL column
                                                ' and are not wrapped in their own Try, so every
                                                ' organization column in this select must be
                                                ' non-NULL. Otherwise the call ends in the outer
                                                ' handler with -1. Server names are trimmed and
                                                ' upper-cased so they compare with NomeServer
                                                ' regardless of case.
                                                OrganizzazioneHomeServer = .GetString(LineaProgramma).Trim.ToUpper
                                                LineaProgramma += 1

                                                SospensioneAmministrativaAttiva = .GetBoolean(LineaProgramma)
                                                LineaProgramma += 1

                                                OrganizzazioneTicketServerModifica = .GetString(LineaProgramma).Trim.ToUpper
                                                LineaProgramma += 1

                                                AttivaLogChiamate = .GetBoolean(LineaProgramma)
                                                LineaProgramma += 1

                                                OrganizzazioneTicketServerLavorazione = .GetString(LineaProgramma).Trim.ToUpper
                                                LineaProgramma += 1

                                                OrganizzazioneTicketServerSospensione = .GetString(LineaProgramma).Trim.ToUpper
                                                LineaProgramma += 1

                                                ' No increment follows because this is the last
                                                ' column of the select.
                                                ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate = .GetBoolean(LineaProgramma)
                                            End If
                                            .Close()
                                        End With

                                        ' An organization that does not exist gives -5.
                                        If OrganizzazioneSIDOrganizzazione = SIDOrganizzazione Then
                                            ' The call runs only on the organization's home
                                            ' server, or on any server when HomeServer is blank;
                                            ' otherwise -6. NomeServer was upper-cased when it was
                                            ' read, so the comparison does not depend on case.
                                            If OrganizzazioneHomeServer = NomeServer Or OrganizzazioneHomeServer.Trim = "" Then
                                                ' While the organization has an administrative
                                                ' suspension active, no ticket can be changed here;
                                                ' the result is -34.
                                                If SospensioneAmministrativaAttiva = False Then
                                                    ' Reset here so that a missing ticket row fails the
                                                    ' -86 test, whatever the organization lookup left in
                                                    ' the variable.
                                                    OrganizzazioneSIDOrganizzazione = GUID_NULLO

                                                    ' The select returns 20 columns, read below by
                                                    ' ordinals 0 to 19. FNTicketStatus is at 18 and
                                                    ' FNIsTicketActivelyDepending at 19.
                                                    StringaSQL = "select SIDOrganizzazione, DataModifica,"
                                                    StringaSQL &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                    ' suser_sname turns the stored suspension operator
                                                    ' SID into a login name for the notification mails.
                                                    ' When the ticket is not suspended the value is NULL
                                                    ' and becomes an empty string below.
                                                    StringaSQL &= "   SIDOperatoreAssegnato, DataSospensione, SIDSospensione, suser_sname(SIDOperatoreSospensione),"
                                                    ' These three dates are read into DataAssegnazione,
                                                    ' DataChiusura and DataLavorazioneCorrente; a NULL
                                                    ' in any of them becomes DATA_DUMMY.
                                                    StringaSQL &= "   DataAssegnazioneCorrente, DataChiusura, DataLavorazioneCorrente, UltimoProgressivoLavorazione,"
                                                    StringaSQL &= "   UltimoProgressivoModifica, UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoSospensione,"
                                                    StringaSQL &= "   SIDFornitoreSupporto, SIDContratto,"
                                                    ' The status and the dependency flag are computed in
                                                    ' the same select, so they describe the row as read
                                                    ' at this point of the transaction.
                                                    StringaSQL &= "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
                                                    ' The dependency result is read with GetBoolean, so
                                                    ' the function has to return a non-NULL bit.
                                                    StringaSQL &= "   dbo.FNIsTicketActivelyDepending(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                    ' Every later update of the ticket uses this same
                                                    ' four-part key.
                                                    StringaSQL &= " from StoricoChiamate"
                                                    StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                    StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                    StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                    StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                    sc = New SqlCommand(StringaSQL, conn)
                                                    sc.Transaction = Tran

                                                    ' Step 6 reads the ticket row.
                                                    IDLavorazione = 6
                                                    Try
                                                        sr = sc.ExecuteReader()

                                                    Catch ex As Exception
                                                        Errore = True
                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                        ContextConnection.Send(StringaErrore.ToString)
                                                    End Try
                                                    If Errore = False Then
                                                        With sr
                                                            ' With no row, the key variable stays GUID_NULLO and
                                                            ' the test below gives -86.
                                                            If .HasRows = True Then
                                                                ' Only the first matching row is read; the ticket
                                                                ' key identifies a single ticket.
                                                                .Read()

                                                                LineaProgramma = 0
                                                                ' Assigned only when the row exists; the existence
                                                                ' test below compares it with SIDOrganizzazione.
                                                                OrganizzazioneSIDOrganizzazione = .GetGuid(LineaProgramma)
                                                                LineaProgramma += 1

                                                                ' DataModifica and the three support group GUIDs
                                                                ' have no fallback either. A NULL in any of them
                                                                ' rolls back through the outer handler with -1.
                                                                DataModificaTicket = .GetDateTime(LineaProgramma)
                                                                LineaProgramma += 1

                                                                SIDTipoGruppoSupporto1 = .GetGuid(LineaProgramma)
                                                                LineaProgramma += 1

                                                                SIDTipoGruppoSupporto2 = .GetGuid(LineaProgramma)
                                                                LineaProgramma += 1

                                                                SIDGruppoSupporto = .GetGuid(LineaProgramma)
                                                                LineaProgramma += 1

                                                                ' A NULL assigned operator leaves
                                                                ' SidOperatoreAssegnato as Nothing, not as the
                                                                ' 86-byte buffer allocated above. Later code passes
                                                                ' it to BinaryToString and BinaryToSQLString in that
                                                                ' state.
                                                                Try
                                                                    SidOperatoreAssegnato = CType(.GetValue(LineaProgramma), Byte())
                                                                Catch ex As Exception
                                                                    SidOperatoreAssegnato = Nothing
                                                                End Try
                                                                LineaProgramma += 1

                                                                ' NULL columns are read inside their own Try. A
                                                                ' failed typed read falls back to a sentinel:
                                                                ' DATA_DUMMY for dates, GUID_NULLO for GUIDs and an
                                                                ' empty string for text. From here on, comparing
                                                                ' with DATA_DUMMY or GUID_NULLO is how the procedure
                                                                ' asks whether a column was NULL. Every later branch
                                                                ' depends on that convention, so a new nullable
                                                                ' column needs the same treatment.
                                                                Try
                                                                    DataSospensioneVecchia = .GetDateTime(LineaProgramma)
                                                                Catch ex As Exception
                                                                    DataSospensioneVecchia = DATA_DUMMY
                                                                End Try
                                                                LineaProgramma += 1

                                                                Try
                                                                    ' A NULL stored reason becomes GUID_NULLO. That
                                                                    ' value is also what a resume request carries, and
                                                                    ' what the reason detail rows log as the old value.
                                                                    SidSospensioneVecchia = .GetGuid(LineaProgramma)
                                                                Catch ex As Exception
                                                                    SidSospensioneVecchia = GUID_NULLO
                                                                End Try
                                                                LineaProgramma += 1

                                                                Try
                                                                    ' This is the login name from suser_sname, not a
                                                                    ' SID. The empty-string fallback is what the mail
                                                                    ' calls receive when the ticket was not suspended.
                                                                    OperatoreSospensioneVecchio = .GetString(LineaProgramma).Trim
                                                                Catch ex As Exception
                                                                    OperatoreSospensioneVecchio = ""
                                                                End Try
                                                                LineaProgramma += 1

                                                                Try
                                                                    DataAssegnazione = .GetDateTime(LineaProgramma)
                                                                Catch ex As Exception
                                                                    DataAssegnazione = DATA_DUMMY
                                                                End Try
                                                                LineaProgramma += 1

                                                                Try
                                                                    DataChiusura = .GetDateTime(LineaProgramma)
                                                                Catch ex As Exception
                                                                    DataChiusura = DATA_DUMMY
                                                                End Try
                                                                LineaProgramma += 1

                                                                Try
                                                                    DataLavorazioneCorrente = .GetDateTime(LineaProgramma)
                                                                Catch ex As Exception
                                                                    DataLavorazioneCorrente = DATA_DUMMY
                                                                End Try
                                                                LineaProgramma += 1

                                                                ' The four counters are read with GetInt32 without a
                                                                ' fallback, so they must be non-NULL int columns. A
                                                                ' NULL ends in the outer handler with -1.
                                                                UltimoProgressivoLavorazione = .GetInt32(LineaProgramma)
                                                                LineaProgramma += 1

                                                                UltimoProgressivoModifica = .GetInt32(LineaProgramma)
                                                                LineaProgramma += 1

                                                                ProgressivoLogStatoEAssegnazione = .GetInt32(LineaProgramma)
                                                                LineaProgramma += 1

                                                                UltimoProgressivoSospensione = .GetInt32(LineaProgramma)
                                                                LineaProgramma += 1

                                                                ' Unlike the columns above, supplier and contract
                                                                ' are read without a fallback. A NULL in either ends
                                                                ' in the outer handler: the transaction is rolled
                                                                ' back and the result is -1. The later GUID_NULLO
                                                                ' tests on these two values match only a stored
                                                                ' GUID_NULLO value.
                                                                SIDFornitoreTicketAttuale = .GetGuid(LineaProgramma)
                                                                LineaProgramma += 1

                                                                SIDContrattoTicketAttuale = .GetGuid(LineaProgramma)
                                                                LineaProgramma += 1

                                                                ' GetByte does not convert, so dbo.FNTicketStatus
                                                                ' must return tinyint. Any other type ends in the
                                                                ' outer handler with -1.
                                                                StatusAttualeTicket = CType(.GetByte(LineaProgramma), StatusChiamata)
                                                                LineaProgramma += 1

                                                                ' The dependency flag is read last; the column order
                                                                ' must stay in step with the select list.
                                                                TicketDipendente = .GetBoolean(LineaProgramma)
                                                            End If
                                                            .Close()
                                                        End With

                                                        ' No ticket row for this key gives -86. The reset to
                                                        ' GUID_NULLO before the query makes a missing row
                                                        ' fail this test.
                                                        If OrganizzazioneSIDOrganizzazione = SIDOrganizzazione Then
                                                            ' VB gives And a higher precedence than Or, so this
                                                            ' test reads as two alternatives. The first is a
                                                            ' GUID_NULLO reason, meaning resume, on a ticket in
                                                            ' APERTA_SOSPESA or APERTA_ASSEGNATA_SOSPESA. The
                                                            ' second is any other reason on a ticket in one of
                                                            ' the listed open, not suspended statuses. Adding or
                                                            ' moving parentheses changes which status goes with
                                                            ' which request. A NULL SIDSospensione makes both
                                                            ' comparisons SqlBoolean.Null, which If treats as
                                                            ' false, so it ends in -363. Both And and Or
                                                            ' evaluate every operand here; nothing relies on
                                                            ' short-circuiting.
                                                            If SIDSospensione = GUID_NULLO And (StatusAttualeTicket = StatusChiamata.APERTA_SOSPESA Or StatusAttualeTicket = StatusChiamata.APERTA_ASSEGNATA_SOSPESA) Or _
                                                               SIDSospensione <> GUID_NULLO And (StatusAttualeTicket = StatusChiamata.APERTA Or _
                                                                                                 StatusAttualeTicket = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Or _
                                                                                                 StatusAttualeTicket = StatusChiamata.APERTA_APPROVATA Or _
                                                                                                 StatusAttualeTicket = StatusChiamata.APERTA_ASSEGNATA Or _
                                                                                                 StatusAttualeTicket = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or _
                                                                                                 StatusAttualeTicket = StatusChiamata.APERTA_APPROVATA_ASSEGNATA Or _
                                                                                                 StatusAttualeTicket = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE Or _
                                                                                                 StatusAttualeTicket = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Or _
                                                                                                 StatusAttualeTicket = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE _
                                                                                                ) Then

                                                                ' A ticket that was never assigned, with
                                                                ' DataAssegnazioneCorrente NULL, cannot be suspended
                                                                ' or resumed (-301).
                                                                If DataAssegnazione <> DATA_DUMMY Then
                                                                    ' A closed ticket, with a non-NULL DataChiusura, is
                                                                    ' refused with -87.
                                                                    If DataChiusura = DATA_DUMMY Then

                                                                        ' A ticket whose supplier is GUID_NULLO is refused
                                                                        ' here with -121, unless the organisation allows
                                                                        ' suspending such tickets, before any supplier or
                                                                        ' contract lookup.
                                                                        If SIDFornitoreTicketAttuale <> GUID_NULLO Or ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate = True Then

                                                                            ' A ticket that dbo.FNIsTicketActivelyDepending
                                                                            ' reports as depending is refused with -120.
                                                                            If TicketDipendente = False Then
                                                                                ' Reset so that a missing membership row fails the
                                                                                ' -89 test.
                                                                                OrganizzazioneSIDOrganizzazione = GUID_NULLO

                                                                                ' This checks the operator assigned to the ticket,
                                                                                ' not the caller. The assigned operator must still
                                                                                ' be a member of the ticket's support group,
                                                                                ' identified by organization, group types 1 and 2
                                                                                ' and group. If not, the result is -89.
                                                                                StringaSQL = "select SIDOrganizzazione"
                                                                                StringaSQL &= " from GruppiSupportoOperatori"
                                                                                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                StringaSQL &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                StringaSQL &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                StringaSQL &= "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                ' The assigned operator's SID was read from the
                                                                                ' ticket row, or set to Nothing when that column was
                                                                                ' NULL. It is turned into SQL text by
                                                                                ' BinaryToSQLString.
                                                                                StringaSQL &= "   and SIDOperatoreNT = " & BinaryToSQLString(SidOperatoreAssegnato)

                                                                                sc = New SqlCommand(StringaSQL, conn)
                                                                                sc.Transaction = Tran

                                                                                ' Step 7 checks that the assigned operator still
                                                                                ' belongs to the ticket's support group.
                                                                                IDLavorazione = 7
                                                                                Try
                                                                                    sr = sc.ExecuteReader()

                                                                                Catch ex As Exception
                                                                                    Errore = True
                                                                                    StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                    ContextConnection.Send(StringaErrore.ToString)
                                                                                End Try
                                                                                If Errore = False Then
                                                                                    With sr
                                                                                        If .HasRows = True Then
                                                                                            .Read()

                                                                                            ' Column 0 is the only column of this select.
                                                                                            OrganizzazioneSIDOrganizzazione = .GetGuid(0)
                                                                                        End If
                                                                                        .Close()
                                                                                    End With

                                                                                    ' The reset before the group query makes a missing
                                                                                    ' membership row fail here.
                                                                                    If OrganizzazioneSIDOrganizzazione = SIDOrganizzazione Then
                                                                                        ' Reset so that a missing supplier row fails the
                                                                                        ' -339 test unless the ticket has no supplier.
                                                                                        OrganizzazioneSIDOrganizzazione = GUID_NULLO

                                                                                        ' The ticket's supplier must exist in Fornitori for
                                                                                        ' the same organization; otherwise the result is
                                                                                        ' -339.
                                                                                        StringaSQL = "select SIDOrganizzazione"
                                                                                        StringaSQL &= " from Fornitori"
                                                                                        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                        ' For a ticket without a supplier this looks up
                                                                                        ' GUID_NULLO. The test after it passes anyway
                                                                                        ' through its GUID_NULLO alternative.
                                                                                        StringaSQL &= "   and SIDFornitore = '" & SIDFornitoreTicketAttuale.ToString & "'"

                                                                                        sc = New SqlCommand(StringaSQL, conn)
                                                                                        sc.Transaction = Tran

                                                                                        ' Step 8 checks the supplier.
                                                                                        IDLavorazione = 8
                                                                                        Try
                                                                                            sr = sc.ExecuteReader()

                                                                                        Catch ex As Exception
                                                                                            Errore = True
                                                                                            StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                            ContextConnection.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                        If Errore = False Then
                                                                                            With sr
                                                                                                If .HasRows = True Then
                                                                                                    .Read()

                                                                                                    LineaProgramma = 0
                                                                                                    OrganizzazioneSIDOrganizzazione = .GetGuid(LineaProgramma)
                                                                                                End If
                                                                                                .Close()
                                                                                            End With

                                                                                            ' The supplier row must belong to the same
                                                                                            ' organization as the ticket.
                                                                                            If OrganizzazioneSIDOrganizzazione = SIDOrganizzazione Or SIDFornitoreTicketAttuale = GUID_NULLO Then
                                                                                                ' Reset so that only a contract row found by the
                                                                                                ' next query can pass the organization test, apart
                                                                                                ' from the no-supplier alternative.
                                                                                                OrganizzazioneSIDOrganizzazione = GUID_NULLO

                                                                                                ' If no contract row exists for this organization,
                                                                                                ' SwContrattoConsentiSospensioneChiamate keeps its
                                                                                                ' False default and the check after the query gives
                                                                                                ' -48.
                                                                                                StringaSQL = "select SIDOrganizzazione, ConsentiSospensioneChiamate"
                                                                                                StringaSQL &= " from Contratti"
                                                                                                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                ' The contract key comes from the ticket row; a
                                                                                                ' GUID_NULLO contract is looked up like any other
                                                                                                ' value.
                                                                                                StringaSQL &= "   and SIDContratto = '" & SIDContrattoTicketAttuale.ToString & "'"

                                                                                                sc = New SqlCommand(StringaSQL, conn)
                                                                                                sc.Transaction = Tran

                                                                                                ' Step 9 reads the contract and its suspension flag.
                                                                                                IDLavorazione = 9
                                                                                                Try
                                                                                                    sr = sc.ExecuteReader()

                                                                                                Catch ex As Exception
                                                                                                    Errore = True
                                                                                                    StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                    ContextConnection.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                                If Errore = False Then
                                                                                                    With sr
                                                                                                        If .HasRows = True Then
                                                                                                            .Read()

                                                                                                            LineaProgramma = 0
                                                                                                            OrganizzazioneSIDOrganizzazione = .GetGuid(LineaProgramma)
                                                                                                            LineaProgramma += 1

                                                                                                            ' GetBoolean needs ConsentiSospensioneChiamate to be
                                                                                                            ' a non-NULL bit; a NULL ends in the outer handler
                                                                                                            ' with -1.
                                                                                                            SwContrattoConsentiSospensioneChiamate = .GetBoolean(LineaProgramma)
                                                                                                        End If
                                                                                                        .Close()
                                                                                                    End With

                                                                                                    ' The contract row must belong to the same
                                                                                                    ' organization as the ticket.
                                                                                                    If OrganizzazioneSIDOrganizzazione = SIDOrganizzazione Or SIDFornitoreTicketAttuale = GUID_NULLO Then

                                                                                                        ' A suspension or change of reason is allowed when a
                                                                                                        ' supplier is set and its contract allows
                                                                                                        ' suspension. It is also allowed when there is no
                                                                                                        ' supplier and the organization allows suspension
                                                                                                        ' for tickets without supplier and contract. A
                                                                                                        ' resume (GUID_NULLO) is allowed regardless of
                                                                                                        ' either flag. Anything else is refused with -312
                                                                                                        ' when the ticket has a contract and -313 when it
                                                                                                        ' has none.
                                                                                                        If SIDFornitoreTicketAttuale <> GUID_NULLO And SwContrattoConsentiSospensioneChiamate = True Then
                                                                                                            StatoPrevedeSospensione = True

                                                                                                        ElseIf SIDFornitoreTicketAttuale = GUID_NULLO And ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate = True Then
                                                                                                            StatoPrevedeSospensione = True

                                                                                                        ElseIf SIDSospensione = GUID_NULLO Then
                                                                                                            StatoPrevedeSospensione = True

                                                                                                        Else

                                                                                                            StatoPrevedeSospensione = False
                                                                                                        End If

                                                                                                        ' All change-log rows written by this call share one
                                                                                                        ' ProgressivoModifica: the header row and each field
                                                                                                        ' detail row. It is raised by one here, before any
                                                                                                        ' write, and only when logging is on. When logging
                                                                                                        ' is off, the ticket row gets the unchanged counter
                                                                                                        ' back. Example: a ticket at 14 gets header and
                                                                                                        ' details numbered 15, and the ticket row stores 15.
                                                                                                        If StatoPrevedeSospensione = True Then
                                                                                                            If AttivaLogChiamate = True Then
                                                                                                                ' The raise is local. It reaches the ticket only
                                                                                                                ' through the later UPDATE statements, so a call
                                                                                                                ' refused after this point leaves the stored counter
                                                                                                                ' unchanged.
                                                                                                                UltimoProgressivoModifica += 1
                                                                                                            End If

                                                                                                            ' Variazione is True when the requested reason
                                                                                                            ' differs from the stored one, and it drives the
                                                                                                            ' change-of-reason branch.
                                                                                                            Variazione = False
                                                                                                            If SidSospensioneVecchia <> SIDSospensione Then
                                                                                                                Variazione = True
                                                                                                            End If

                                                                                                            ' The ticket's DataModifica must be strictly earlier
                                                                                                            ' than this call's clock reading. A row stamped at
                                                                                                            ' the same instant or later is rejected with -127
                                                                                                            ' before anything is written.
                                                                                                            If DataModificaTicket < Adesso Then
                                                                                                                ' Suspensions whose reason is
                                                                                                                ' GUID_SOSPENSIONE_AMMINISTRATIVA or
                                                                                                                ' GUID_SOSPENSIONE_RIAPERTURA_TICKET cannot be
                                                                                                                ' resumed or changed by this procedure. Such a
                                                                                                                ' ticket gives -95.
                                                                                                                If ((SidSospensioneVecchia <> GUID_SOSPENSIONE_AMMINISTRATIVA) And (SidSospensioneVecchia <> GUID_SOSPENSIONE_RIAPERTURA_TICKET)) Then
                                                                                                                    ' GUID_SISTEMA cannot be requested as a reason
                                                                                                                    ' through this procedure; it gives -99.
                                                                                                                    If SIDSospensione <> GUID_SISTEMA Then
                                                                                                                        ' Reset so that an unknown reason fails the test
                                                                                                                        ' after the lookup, unless the request is
                                                                                                                        ' GUID_NULLO.
                                                                                                                        OrganizzazioneSIDOrganizzazione = GUID_NULLO

                                                                                                                        StringaSQL = "select SIDOrganizzazione"
                                                                                                                        StringaSQL &= " from TipiSospensione"
                                                                                                                        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                        StringaSQL &= " and SIDSospensione = '" & SIDSospensione.ToString & "'"

                                                                                                                        sc = New SqlCommand(StringaSQL, conn)
                                                                                                                        sc.Transaction = Tran

                                                                                                                        ' Step 10 looks up the requested reason. For a
                                                                                                                        ' resume it looks up GUID_NULLO, which the following
                                                                                                                        ' test does not require to exist.
                                                                                                                        IDLavorazione = 10
                                                                                                                        Try
                                                                                                                            sr = sc.ExecuteReader()

                                                                                                                        Catch ex As Exception
                                                                                                                            Errore = True
                                                                                                                            StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                            ContextConnection.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                        If Errore = False Then
                                                                                                                            With sr
                                                                                                                                If .HasRows = True Then
                                                                                                                                    .Read()

                                                                                                                                    OrganizzazioneSIDOrganizzazione = .GetGuid(0)
                                                                                                                                End If
                                                                                                                                .Close()
                                                                                                                            End With

                                                                                                                            ' The reason must exist in TipiSospensione for this
                                                                                                                            ' organization. A GUID_NULLO reason, meaning resume,
                                                                                                                            ' passes without a row, because it is never stored
                                                                                                                            ' there. An unknown reason gives -124.
                                                                                                                            If OrganizzazioneSIDOrganizzazione = SIDOrganizzazione Or SIDSospensione = GUID_NULLO Then
                                                                                                                                ' Passes when the suspension is not flagged as a
                                                                                                                                ' system suspension, or when it is and the assigned
                                                                                                                                ' operator's SID text equals the caller's; otherwise
                                                                                                                                ' the result is -88.
                                                                                                                                If Not SwSospensioneDaSistema Or (SwSospensioneDaSistema = True And BinaryToString(SidOperatoreAssegnato) = BinaryToString(SidOperatoreNT)) Then
                                                                                                                                    OrganizzazioneSIDOrganizzazione = GUID_NULLO

                                                                                                                                    ' This query asks inside the transaction whether the
                                                                                                                                    ' ticket currently has no suspension date. If a row
                                                                                                                                    ' comes back, the ticket is not suspended and the
                                                                                                                                    ' request is either a new suspension or, with
                                                                                                                                    ' GUID_NULLO, a rejected resume (-130). If no row
                                                                                                                                    ' comes back, the ticket is suspended and the
                                                                                                                                    ' request is a resume or a change of reason.
                                                                                                                                    StringaSQL = "select SIDOrganizzazione"
                                                                                                                                    StringaSQL &= " from StoricoChiamate"
                                                                                                                                    StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                    StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                    StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                    StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                    ' Only the DataSospensione condition is added to the
                                                                                                                                    ' ticket key, so a row comes back exactly when the
                                                                                                                                    ' ticket has no suspension date at this moment.
                                                                                                                                    StringaSQL &= "   and DataSospensione is null"

                                                                                                                                    sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                    sc.Transaction = Tran

                                                                                                                                    ' Step 11 chooses between the new-suspension branch
                                                                                                                                    ' and the resume or change-of-reason branch.
                                                                                                                                    IDLavorazione = 11
                                                                                                                                    Try
                                                                                                                                        sr = sc.ExecuteReader()

                                                                                                                                    Catch ex As Exception
                                                                                                                                        Errore = True
                                                                                                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                        ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                    If Errore = False Then
                                                                                                                                        With sr
                                                                                                                                            If .HasRows = True Then
                                                                                                                                                .Read()

                                                                                                                                                OrganizzazioneSIDOrganizzazione = .GetGuid(0)
                                                                                                                                            End If
                                                                                                                                            .Close()
                                                                                                                                        End With

                                                                                                                                        ' Reaching this point with a match means
                                                                                                                                        ' DataSospensione is NULL, so the ticket is not
                                                                                                                                        ' suspended yet.
                                                                                                                                        If OrganizzazioneSIDOrganizzazione = SIDOrganizzazione Then
                                                                                                                                            ' A GUID_NULLO reason on a ticket that is not
                                                                                                                                            ' suspended is a resume with nothing to resume; it
                                                                                                                                            ' gives -130.
                                                                                                                                            If SIDSospensione <> GUID_NULLO Then
                                                                                                                                                ' New suspensions are written only when the
                                                                                                                                                ' organization's TicketServerSospensione matches
                                                                                                                                                ' this server after trimming and upper-casing;
                                                                                                                                                ' otherwise -129. The same rule governs resume and
                                                                                                                                                ' reason changes in the other branch.
                                                                                                                                                If OrganizzazioneTicketServerSospensione.Trim.ToUpper = NomeServer.Trim.ToUpper Then
                                                                                                                                                    ' The new period number is the ticket's last
                                                                                                                                                    ' suspension number plus one. For example, 3 becomes
                                                                                                                                                    ' 4. The same value is written to
                                                                                                                                                    ' UltimoProgressivoSospensione on the ticket row
                                                                                                                                                    ' and, as ProgressivoSospensione, to the new period
                                                                                                                                                    ' row. A later resume or reason change finds the
                                                                                                                                                    ' open period through the number stored on the
                                                                                                                                                    ' ticket, so the two must stay equal.
                                                                                                                                                    UltimoProgressivoSospensione += 1

                                                                                                                                                    ' The ticket row records the caller as suspension
                                                                                                                                                    ' operator and as modifier, with Adesso as both
                                                                                                                                                    ' suspension and modification time. It also stores
                                                                                                                                                    ' the counters raised above.
                                                                                                                                                    StringaSQL = "update StoricoChiamate"
                                                                                                                                                    ' The suspension operator is the caller, written as
                                                                                                                                                    ' a binary literal built from the caller's SID.
                                                                                                                                                    StringaSQL &= " set SIDOperatoreSospensione = " & BinaryToSQLString(SidOperatoreNT) & ","
                                                                                                                                                    ' DataSospensione and DataModifica are both set to
                                                                                                                                                    ' Adesso, so the suspension start and the
                                                                                                                                                    ' modification time are identical.
                                                                                                                                                    StringaSQL &= "   DataSospensione = " & TimeToSQLString(Adesso) & ","
                                                                                                                                                    ' The requested reason is stored as a quoted GUID
                                                                                                                                                    ' literal.
                                                                                                                                                    StringaSQL &= "   SIDSospensione = '" & SIDSospensione.ToString & "',"
                                                                                                                                                    StringaSQL &= "   DataModifica = " & TimeToSQLString(Adesso) & ","
                                                                                                                                                    ' Suspending ends any open work period.
                                                                                                                                                    ' DataLavorazioneCorrente is cleared on the ticket,
                                                                                                                                                    ' and the matching work period row is closed further
                                                                                                                                                    ' down with the same Adesso.
                                                                                                                                                    If DataLavorazioneCorrente <> DATA_DUMMY Then
                                                                                                                                                        StringaSQL &= "   DataLavorazioneCorrente = NULL,"
                                                                                                                                                    End If
                                                                                                                                                    ' The modifier is the caller as well.
                                                                                                                                                    StringaSQL &= "   SIDOperatoreModifica = " & BinaryToSQLString(SidOperatoreNT) & ","
                                                                                                                                                    ' When logging is off this writes back the value
                                                                                                                                                    ' read from the ticket, unchanged.
                                                                                                                                                    StringaSQL &= "   UltimoProgressivoModifica = " & UltimoProgressivoModifica & ","
                                                                                                                                                    ' This must equal the ProgressivoSospensione of the
                                                                                                                                                    ' row inserted next.
                                                                                                                                                    StringaSQL &= "   UltimoProgressivoSospensione = " & UltimoProgressivoSospensione
                                                                                                                                                    StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                    StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                    StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                    StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                                    sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                    sc.Transaction = Tran

                                                                                                                                                    ' Step 12 writes the suspension to the ticket row.
                                                                                                                                                    IDLavorazione = 12
                                                                                                                                                    Try
                                                                                                                                                        sc.ExecuteNonQuery()

                                                                                                                                                    Catch ex As Exception
                                                                                                                                                        Errore = True
                                                                                                                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                        ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                    End Try
                                                                                                                                                    ' If the ticket update failed, Errore skips the
                                                                                                                                                    ' period insert and the matching Else further down
                                                                                                                                                    ' rolls back with -1.
                                                                                                                                                    If Errore = False Then
                                                                                                                                                        ' A new period row is opened with the same number,
                                                                                                                                                        ' reason, time and operator as the ticket row.
                                                                                                                                                        ' DataRiattivazione is left for the resume to fill.
                                                                                                                                                        StringaSQL = "insert into StoricoChiamatePeriodiSospensione"
                                                                                                                                                        ' The column list names eight columns, and eight
                                                                                                                                                        ' values follow in the same order.
                                                                                                                                                        StringaSQL &= " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, " & _
                                                                                                                                                                                " ProgressivoSospensione,"
                                                                                                                                                        StringaSQL &= " SIDSospensione, DataSospensione, SIDOperatoreSospensione)"
                                                                                                                                                        StringaSQL &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                        StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                        StringaSQL &= AnnoRiferimento.ToString & ","
                                                                                                                                                        StringaSQL &= NumeroChiamata.ToString & ","
                                                                                                                                                        ' The same number as written to the ticket row just
                                                                                                                                                        ' above.
                                                                                                                                                        StringaSQL &= UltimoProgressivoSospensione & ","
                                                                                                                                                        StringaSQL &= "'" & SIDSospensione.ToString & "',"
                                                                                                                                                        StringaSQL &= TimeToSQLString(Adesso) & ","
                                                                                                                                                        ' The operator who opens the period is the caller.
                                                                                                                                                        StringaSQL &= BinaryToSQLString(SidOperatoreNT) & ")"

                                                                                                                                                        sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                        sc.Transaction = Tran

                                                                                                                                                        ' Step 13 inserts the new suspension period row.
                                                                                                                                                        IDLavorazione = 13
                                                                                                                                                        Try
                                                                                                                                                            sc.ExecuteNonQuery()

                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            Errore = True
                                                                                                                                                            StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                        End Try

                                                                                                                                                        If Errore = False Then
                                                                                                                                                            ' UscitaLavorazioneEseguita starts as False and is
                                                                                                                                                            ' set to True on both failure paths below. The True
                                                                                                                                                            ' value skips the work-log and change-log writes and
                                                                                                                                                            ' leads to a rollback.
                                                                                                                                                            UscitaLavorazioneEseguita = False
                                                                                                                                                            ' The work period to close is selected by
                                                                                                                                                            ' UltimoProgressivoLavorazione from the ticket, and
                                                                                                                                                            ' it is closed with Adesso as its end. The write
                                                                                                                                                            ' happens only when the organization's
                                                                                                                                                            ' TicketServerLavorazione is this server.
                                                                                                                                                            If DataLavorazioneCorrente <> DATA_DUMMY Then
                                                                                                                                                                If OrganizzazioneTicketServerLavorazione.Trim.ToUpper = NomeServer.Trim.ToUpper Then
                                                                                                                                                                    ' DataFineLavorazione gets the same Adesso that was
                                                                                                                                                                    ' written as DataSospensione, so the work period
                                                                                                                                                                    ' ends exactly when the suspension starts.
                                                                                                                                                                    StringaSQL = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                                                                    StringaSQL &= "   set DataFineLavorazione = " & TimeToSQLString(Adesso)
                                                                                                                                                                    StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                                    StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                                    StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                                    StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                                    ' Only the work period with the ticket's last work
                                                                                                                                                                    ' number is closed; earlier periods are not touched.
                                                                                                                                                                    StringaSQL &= "   and ProgressivoLavorazione = " & UltimoProgressivoLavorazione.ToString

                                                                                                                                                                    sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                    sc.Transaction = Tran

                                                                                                                                                                    ' Step 14 closes the open work period.
                                                                                                                                                                    IDLavorazione = 14
                                                                                                                                                                    Try
                                                                                                                                                                        sc.ExecuteNonQuery()

                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                        Errore = True
                                                                                                                                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                        ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                    End Try
                                                                                                                                                                    ' A failed work-period close sets the stop flag and
                                                                                                                                                                    ' -1, so nothing else is written and the transaction
                                                                                                                                                                    ' is rolled back.
                                                                                                                                                                    If Errore = True Then
                                                                                                                                                                        UscitaLavorazioneEseguita = True

                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                    End If
                                                                                                                                                                Else
                                                                                                                                                                    ' Because this server may not close the open work
                                                                                                                                                                    ' period, the whole suspension is refused.
                                                                                                                                                                    UscitaLavorazioneEseguita = True

                                                                                                                                                                    Ritorno = -302
                                                                                                                                                                End If
                                                                                                                                                            End If

                                                                                                                                                            ' Work log, change logs, mail and commit all depend
                                                                                                                                                            ' on the work-period step not having set
                                                                                                                                                            ' UscitaLavorazioneEseguita.
                                                                                                                                                            If UscitaLavorazioneEseguita = False Then
                                                                                                                                                                ' A work-log row is written only when the text is
                                                                                                                                                                ' not blank after trimming.
                                                                                                                                                                If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
                                                                                                                                                                    ' The work-log row uses Adesso as its creation time
                                                                                                                                                                    ' and the caller as its creator.
                                                                                                                                                                    StringaSQL = "insert into StoricoChiamateWorkLog"
                                                                                                                                                                    StringaSQL &= " (SIDOrganizzazione,"
                                                                                                                                                                    StringaSQL &= " SIDTipoChiamata,"
                                                                                                                                                                    StringaSQL &= " AnnoRiferimento,"
                                                                                                                                                                    StringaSQL &= " NumeroChiamata,"
                                                                                                                                                                    StringaSQL &= " DataCreazione,"
                                                                                                                                                                    StringaSQL &= " SIDUnico,"
                                                                                                                                                                    StringaSQL &= " TestoWorkInfo,"
                                                                                                                                                                    StringaSQL &= " SwPublic,"
                                                                                                                                                                    StringaSQL &= " SIDOperatoreCreazione)"
                                                                                                                                                                    StringaSQL &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                    StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                    StringaSQL &= AnnoRiferimento.ToString & ","
                                                                                                                                                                    StringaSQL &= NumeroChiamata.ToString & ","
                                                                                                                                                                    ' DataCreazione equals the DataSospensione just
                                                                                                                                                                    ' written to the ticket.
                                                                                                                                                                    StringaSQL &= TimeToSQLString(Adesso) & ","
                                                                                                                                                                    ' Every work-log row gets a fresh GUID as SIDUnico.
                                                                                                                                                                    StringaSQL &= "'" & System.Guid.NewGuid.ToString & "',"
                                                                                                                                                                    ' The free text goes through
                                                                                                                                                                    ' FormattaStringaPerQuerySQL before it is placed
                                                                                                                                                                    ' between quotes in the statement.
                                                                                                                                                                    StringaSQL &= "'" & FormattaStringaPerQuerySQL(TestoWorkinfo.ToString) & "',"
                                                                                                                                                                    ' ToSqlByte turns the public flag into 1 for true
                                                                                                                                                                    ' and 0 for false, written as a number.
                                                                                                                                                                    StringaSQL &= (SwPublic.ToSqlByte).ToString & ","
                                                                                                                                                                    ' The creator of the work-log row is the caller.
                                                                                                                                                                    StringaSQL &= BinaryToSQLString(SidOperatoreNT) & ")"

                                                                                                                                                                    sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                    sc.Transaction = Tran

                                                                                                                                                                    ' Step 15 writes the work-log row for a new
                                                                                                                                                                    ' suspension.
                                                                                                                                                                    IDLavorazione = 15
                                                                                                                                                                    Try
                                                                                                                                                                        sc.ExecuteNonQuery()

                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                        Errore = True
                                                                                                                                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                        ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                    End Try
                                                                                                                                                                End If

                                                                                                                                                                ' A failed work-log insert skips logging, mail and
                                                                                                                                                                ' commit, and the matching Else below rolls back
                                                                                                                                                                ' with -1.
                                                                                                                                                                If Not Errore Then
                                                                                                                                                                    ' Logging needs both the organization flag and this
                                                                                                                                                                    ' server being the configured modification server.
                                                                                                                                                                    ' With the flag off, no log rows are written and the
                                                                                                                                                                    ' call continues to mail and commit. With the flag
                                                                                                                                                                    ' on and another server configured, the call is
                                                                                                                                                                    ' rejected with -94.
                                                                                                                                                                    If AttivaLogChiamate Then
                                                                                                                                                                        If OrganizzazioneTicketServerModifica.Trim.ToUpper = NomeServer.Trim.ToUpper Then
                                                                                                                                                                            ' The status is read again inside the same
                                                                                                                                                                            ' transaction, after the ticket row was updated. It
                                                                                                                                                                            ' therefore reflects the new suspension. It is
                                                                                                                                                                            ' compared with the status read before the update,
                                                                                                                                                                            ' and a state-log row and a status detail row are
                                                                                                                                                                            ' written only when the two differ.
                                                                                                                                                                            StatusNuovoTicket = Tran_LeggiStatoChiamata(conn, Tran, SIDOrganizzazione.Value, SIDTipoChiamata.Value, AnnoRiferimento.Value, NumeroChiamata.Value)

                                                                                                                                                                            ' Status log rows are written only when the status
                                                                                                                                                                            ' actually changed.
                                                                                                                                                                            If StatusAttualeTicket <> StatusNuovoTicket Then
                                                                                                                                                                                StringaSQL = "update StoricoChiamate"
                                                                                                                                                                                ' The state-log counter on the ticket and the
                                                                                                                                                                                ' Progressivo of the row inserted next both use the
                                                                                                                                                                                ' stored value plus one. Example: 7 on the ticket
                                                                                                                                                                                ' gives a new row numbered 8, and the ticket is set
                                                                                                                                                                                ' to 8. The local variable itself is not
                                                                                                                                                                                ' incremented, so the two expressions must stay
                                                                                                                                                                                ' identical.
                                                                                                                                                                                StringaSQL &= " set UltimoProgressivoLogStatoEAssegnazioni = " & (ProgressivoLogStatoEAssegnazione + 1).ToString
                                                                                                                                                                                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                                                StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                                                StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                                                StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                                                                sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                sc.Transaction = Tran

                                                                                                                                                                                ' Step 16 raises the state-log counter on the
                                                                                                                                                                                ' ticket.
                                                                                                                                                                                IDLavorazione = 16
                                                                                                                                                                                Try
                                                                                                                                                                                    sc.ExecuteNonQuery()

                                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                                    Errore = True
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                    ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try

                                                                                                                                                                                If Not Errore Then
                                                                                                                                                                                    StringaSQL = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                                                                    ' The column list and the values below must stay in
                                                                                                                                                                                    ' the same order. StatoChiamata is filled by a
                                                                                                                                                                                    ' function call inside the statement rather than by
                                                                                                                                                                                    ' a literal.
                                                                                                                                                                                    StringaSQL &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                                                                    StringaSQL &= "   StatoChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
                                                                                                                                                                                    StringaSQL &= "   SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                                                                    StringaSQL &= "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                                    StringaSQL &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                    StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                    StringaSQL &= AnnoRiferimento.ToString & ","
                                                                                                                                                                                    StringaSQL &= NumeroChiamata.ToString & ","
                                                                                                                                                                                    ' Same value as written to
                                                                                                                                                                                    ' UltimoProgressivoLogStatoEAssegnazioni just above.
                                                                                                                                                                                    StringaSQL &= (ProgressivoLogStatoEAssegnazione + 1).ToString & ","
                                                                                                                                                                                    ' StatoChiamata is computed by dbo.FNTicketStatus
                                                                                                                                                                                    ' inside the insert. It therefore records the status
                                                                                                                                                                                    ' of the row as already updated in this transaction,
                                                                                                                                                                                    ' not the StatusAttualeTicket read at the start.
                                                                                                                                                                                    StringaSQL &= "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                    StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                    StringaSQL &= AnnoRiferimento.ToString & ","
                                                                                                                                                                                    StringaSQL &= NumeroChiamata.ToString & "),"
                                                                                                                                                                                    StringaSQL &= "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                                                                                    StringaSQL &= "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                                                                                    StringaSQL &= "'" & SIDGruppoSupporto.ToString & "',"
                                                                                                                                                                                    ' When BinaryToString of the assigned operator gives
                                                                                                                                                                                    ' "00", the column gets NULL instead of a binary
                                                                                                                                                                                    ' literal.
                                                                                                                                                                                    If BinaryToString(SidOperatoreAssegnato) <> "00" Then
                                                                                                                                                                                        StringaSQL &= BinaryToSQLString(SidOperatoreAssegnato) & ","
                                                                                                                                                                                    Else
                                                                                                                                                                                        StringaSQL &= "null,"
                                                                                                                                                                                    End If
                                                                                                                                                                                    ' The log row's DataModifica equals the DataModifica
                                                                                                                                                                                    ' just written to the ticket.
                                                                                                                                                                                    StringaSQL &= TimeToSQLString(Adesso) & ","
                                                                                                                                                                                    StringaSQL &= BinaryToSQLString(SidOperatoreNT) & ")"

                                                                                                                                                                                    sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                    sc.Transaction = Tran

                                                                                                                                                                                    ' Step 17 inserts the state-log row.
                                                                                                                                                                                    IDLavorazione = 17
                                                                                                                                                                                    Try
                                                                                                                                                                                        sc.ExecuteNonQuery()
                                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                                        Errore = True
                                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                        ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                    End Try
                                                                                                                                                                                Else
                                                                                                                                                                                    ' Reached when step 16 failed. The insert is skipped
                                                                                                                                                                                    ' and the result is -1.
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                End If
                                                                                                                                                                            End If

                                                                                                                                                                            ' Runs whether or not the status changed, so every
                                                                                                                                                                            ' logged call gets a header row.
                                                                                                                                                                            If Not Errore Then
                                                                                                                                                                                ' The change-log header row is written before the
                                                                                                                                                                                ' field detail rows that
                                                                                                                                                                                ' StringaModificaChiamataTesto and
                                                                                                                                                                                ' StringaModificaChiamataData build. All of them use
                                                                                                                                                                                ' the same UltimoProgressivoModifica, which is how
                                                                                                                                                                                ' the details belong to this header.
                                                                                                                                                                                StringaSQL = "insert into StoricoChiamateLogModifiche"
                                                                                                                                                                                ' The header holds only the key, the counter, the
                                                                                                                                                                                ' time and the operator. The field changes are
                                                                                                                                                                                ' written as separate detail statements afterwards.
                                                                                                                                                                                StringaSQL &= " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                                                                StringaSQL &= " DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                                StringaSQL &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                StringaSQL &= AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                                                                                ' This is the counter already raised by one for this
                                                                                                                                                                                ' call.
                                                                                                                                                                                StringaSQL &= UltimoProgressivoModifica & ","
                                                                                                                                                                                StringaSQL &= TimeToSQLString(Adesso) & ","
                                                                                                                                                                                StringaSQL &= BinaryToSQLString(SidOperatoreNT) & ")"

                                                                                                                                                                                sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                sc.Transaction = Tran

                                                                                                                                                                                ' Step 18 inserts the change-log header.
                                                                                                                                                                                IDLavorazione = 18
                                                                                                                                                                                Try
                                                                                                                                                                                    sc.ExecuteNonQuery()
                                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                                    Errore = True
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                    ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try
                                                                                                                                                                            End If

                                                                                                                                                                            If Errore = False Then
                                                                                                                                                                                ' Skipped when the suspension did not change the
                                                                                                                                                                                ' computed status.
                                                                                                                                                                                If StatusAttualeTicket <> StatusNuovoTicket Then
                                                                                                                                                                                    ' Status values are logged as the numeric byte value
                                                                                                                                                                                    ' of StatusChiamata converted to text, not as the
                                                                                                                                                                                    ' enum name.
                                                                                                                                                                                    StringaSQL = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoStatusChiamata, CByte(StatusAttualeTicket).ToString, CByte(StatusNuovoTicket).ToString)

                                                                                                                                                                                    sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                    sc.Transaction = Tran

                                                                                                                                                                                    ' Step 19 writes the status detail row.
                                                                                                                                                                                    IDLavorazione = 19
                                                                                                                                                                                    Try
                                                                                                                                                                                        sc.ExecuteNonQuery()

                                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                                        Errore = True
                                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                        ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                    End Try
                                                                                                                                                                                End If
                                                                                                                                                                            End If
                                                                                                                                                                            If Errore = False Then
                                                                                                                                                                                ' A NULL stored reason is logged as the text of
                                                                                                                                                                                ' GUID_NULLO for the old value. The detail row is
                                                                                                                                                                                ' skipped when the stored and requested reasons are
                                                                                                                                                                                ' equal.
                                                                                                                                                                                If SidSospensioneVecchia <> SIDSospensione Then
                                                                                                                                                                                    ' The reason detail row holds both GUIDs as text,
                                                                                                                                                                                    ' old first and new second.
                                                                                                                                                                                    StringaSQL = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDSospensione, SidSospensioneVecchia.ToString, SIDSospensione.ToString)

                                                                                                                                                                                    sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                    sc.Transaction = Tran

                                                                                                                                                                                    ' Step 20 writes the reason detail row.
                                                                                                                                                                                    IDLavorazione = 20
                                                                                                                                                                                    Try
                                                                                                                                                                                        sc.ExecuteNonQuery()

                                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                                        Errore = True
                                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                        ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                    End Try
                                                                                                                                                                                End If
                                                                                                                                                                            End If
                                                                                                                                                                            If Errore = False Then
                                                                                                                                                                                ' For a new suspension the old date is DATA_DUMMY,
                                                                                                                                                                                ' so it differs from Adesso and a DataSospensione
                                                                                                                                                                                ' detail row is recorded with the old value and
                                                                                                                                                                                ' Adesso.
                                                                                                                                                                                If DataSospensioneVecchia <> Adesso Then
                                                                                                                                                                                    ' For a first suspension DataSospensioneVecchia
                                                                                                                                                                                    ' holds DATA_DUMMY, so that sentinel is logged as
                                                                                                                                                                                    ' the old date.
                                                                                                                                                                                    StringaSQL = StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataSospensione, DataSospensioneVecchia.Value, Adesso)

                                                                                                                                                                                    sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                    sc.Transaction = Tran

                                                                                                                                                                                    ' Step 21 writes the suspension date detail row.
                                                                                                                                                                                    IDLavorazione = 21
                                                                                                                                                                                    Try
                                                                                                                                                                                        sc.ExecuteNonQuery()

                                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                                        Errore = True
                                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                        ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                    End Try
                                                                                                                                                                                End If
                                                                                                                                                                            End If
                                                                                                                                                                            If Errore = False Then
                                                                                                                                                                                If DataLavorazioneCorrente <> DATA_DUMMY Then
                                                                                                                                                                                    ' The cleared work date is logged with DATA_DUMMY as
                                                                                                                                                                                    ' its new value, matching the NULL just written to
                                                                                                                                                                                    ' DataLavorazioneCorrente.
                                                                                                                                                                                    StringaSQL = StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, DataLavorazioneCorrente.Value, CType(DATA_DUMMY, Date))

                                                                                                                                                                                    sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                    sc.Transaction = Tran

                                                                                                                                                                                    ' Step 22 writes the detail row for the cleared work
                                                                                                                                                                                    ' date.
                                                                                                                                                                                    IDLavorazione = 22
                                                                                                                                                                                    Try
                                                                                                                                                                                        sc.ExecuteNonQuery()

                                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                                        Errore = True
                                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                        ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                    End Try
                                                                                                                                                                                End If
                                                                                                                                                                            End If

                                                                                                                                                                        Else
                                                                                                                                                                            ' Setting Errore here, not only Ritorno, makes the
                                                                                                                                                                            ' check below take the rollback path. The result
                                                                                                                                                                            ' stays -94 when logging is enabled but this server
                                                                                                                                                                            ' is not the configured modification server.
                                                                                                                                                                            Errore = True
                                                                                                                                                                            Ritorno = -94
                                                                                                                                                                        End If
                                                                                                                                                                    End If

                                                                                                                                                                    ' Mail and commit follow only when every write in
                                                                                                                                                                    ' this branch succeeded.
                                                                                                                                                                    If Errore = False Then
                                                                                                                                                                        ' 12 means the ticket was suspended. If either
                                                                                                                                                                        ' notification call reports failure, the result
                                                                                                                                                                        ' becomes 20, but the transaction is still
                                                                                                                                                                        ' committed. A mail failure therefore never undoes
                                                                                                                                                                        ' the suspension.
                                                                                                                                                                        Ritorno = 12

                                                                                                                                                                        ' The mail object works on the same connection and
                                                                                                                                                                        ' transaction as the ticket changes.
                                                                                                                                                                        OggMail = New OggettoMail(conn, Tran, SIDOrganizzazione)

                                                                                                                                                                        ' The work-stop notice is sent only when a work
                                                                                                                                                                        ' period was open. The suspension notice below is
                                                                                                                                                                        ' sent in every successful suspension.
                                                                                                                                                                        If DataLavorazioneCorrente <> DATA_DUMMY Then
                                                                                                                                                                            ' This is the time the current work period ran
                                                                                                                                                                            ' before the suspension. Example: work started at
                                                                                                                                                                            ' 10:00:00 and the suspension at 11:30:00 give
                                                                                                                                                                            ' 01:30:00. It is computed only when a work period
                                                                                                                                                                            ' was open, because DataLavorazioneCorrente is
                                                                                                                                                                            ' DATA_DUMMY otherwise.
                                                                                                                                                                            OrologioSospensione = Adesso.Subtract(DataLavorazioneCorrente.Value)
                                                                                                                                                                            ' The work-stop notice receives the status read
                                                                                                                                                                            ' before the update, the elapsed work time, and the
                                                                                                                                                                            ' work-info text with its public flag.
                                                                                                                                                                            If OggMail.InviaMessaggi_TicketArrestaLavorazione(SIDTipoChiamata, _
                                                                                                                                                                                                                              AnnoRiferimento, _
                                                                                                                                                                                                                              NumeroChiamata, _
                                                                                                                                                                                                                              StatusAttualeTicket, _
                                                                                                                                                                                                                              OrologioSospensione, _
                                                                                                                                                                                                                              TestoWorkinfo, _
                                                                                                                                                                                                                              SwPublic) = False Then
                                                                                                                                                                                ' A failed work-stop notice sets 20, and the
                                                                                                                                                                                ' suspension notice below may set 20 again. Neither
                                                                                                                                                                                ' affects the commit.
                                                                                                                                                                                Ritorno = 20
                                                                                                                                                                            End If
                                                                                                                                                                        End If

                                                                                                                                                                        ' The notice receives the previous reason, date and
                                                                                                                                                                        ' operator name as they were read before the update.
                                                                                                                                                                        ' For a first suspension these are GUID_NULLO,
                                                                                                                                                                        ' DATA_DUMMY and an empty string.
                                                                                                                                                                        If OggMail.InviaMessaggi_TicketSospensione(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatusAttualeTicket, SidSospensioneVecchia, DataSospensioneVecchia, OperatoreSospensioneVecchio.Value, TestoWorkinfo, SwPublic) = False Then
                                                                                                                                                                            Ritorno = 20
                                                                                                                                                                        End If

                                                                                                                                                                        ' The OggettoMail object was built on the same
                                                                                                                                                                        ' connection and transaction. The commit comes only
                                                                                                                                                                        ' after both mail calls have run, so whatever they
                                                                                                                                                                        ' write inside the transaction is committed or
                                                                                                                                                                        ' rolled back together with the ticket changes.
                                                                                                                                                                        Tran.Commit()
                                                                                                                                                                    Else
                                                                                                                                                                        ' Any failure after the work-period step, including
                                                                                                                                                                        ' -94, undoes every write of the call, including the
                                                                                                                                                                        ' ticket update and the period row.
                                                                                                                                                                        Tran.Rollback()
                                                                                                                                                                    End If
                                                                                                                                                                Else
                                                                                                                                                                    ' Reached when the work-log insert of step 15
                                                                                                                                                                    ' failed.
                                                                                                                                                                    Tran.Rollback()

                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                End If
                                                                                                                                                            Else
                                                                                                                                                                ' Reached when the work-period step set its stop
                                                                                                                                                                ' flag. Ritorno keeps the -1 or -302 assigned there.
                                                                                                                                                                Tran.Rollback()
                                                                                                                                                            End If
                                                                                                                                                        Else
                                                                                                                                                            ' Reached when step 13, the period insert, failed.
                                                                                                                                                            Tran.Rollback()

                                                                                                                                                            Ritorno = -1
                                                                                                                                                        End If
                                                                                                                                                    Else
                                                                                                                                                        ' Reached when step 12, the ticket update, failed.
                                                                                                                                                        Tran.Rollback()

                                                                                                                                                        Ritorno = -1
                                                                                                                                                    End If
                                                                                                                                                Else
                                                                                                                                                    ' Pairs with the TicketServerSospensione test of the
                                                                                                                                                    ' new-suspension branch; no write has run yet.
                                                                                                                                                    Tran.Rollback()

                                                                                                                                                    Ritorno = -129
                                                                                                                                                End If
                                                                                                                                            Else
                                                                                                                                                Tran.Rollback()

                                                                                                                                                Ritorno = -130
                                                                                                                                            End If
                                                                                                                                        ElseIf SIDSospensione <> GUID_SISTEMA Then

                                                                                                                                            ' Resume and change of reason follow the same server
                                                                                                                                            ' rule as a new suspension: if
                                                                                                                                            ' TicketServerSospensione is not this server, the
                                                                                                                                            ' result is -129.
                                                                                                                                            If OrganizzazioneTicketServerSospensione.Trim.ToUpper = NomeServer.Trim.ToUpper Then
                                                                                                                                                ' Resume and change of reason write the work-log row
                                                                                                                                                ' first, before the ticket row is touched.
                                                                                                                                                If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
                                                                                                                                                    StringaSQL = "insert into StoricoChiamateWorkLog"
                                                                                                                                                    StringaSQL &= " (SIDOrganizzazione,"
                                                                                                                                                    StringaSQL &= " SIDTipoChiamata,"
                                                                                                                                                    StringaSQL &= " AnnoRiferimento,"
                                                                                                                                                    StringaSQL &= " NumeroChiamata,"
                                                                                                                                                    StringaSQL &= " DataCreazione,"
                                                                                                                                                    StringaSQL &= " SIDUnico,"
                                                                                                                                                    StringaSQL &= " TestoWorkInfo,"
                                                                                                                                                    StringaSQL &= " SwPublic,"
                                                                                                                                                    StringaSQL &= " SIDOperatoreCreazione)"
                                                                                                                                                    StringaSQL &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                    StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                    StringaSQL &= AnnoRiferimento.ToString & ","
                                                                                                                                                    StringaSQL &= NumeroChiamata.ToString & ","
                                                                                                                                                    StringaSQL &= TimeToSQLString(Adesso) & ","
                                                                                                                                                    StringaSQL &= "'" & System.Guid.NewGuid.ToString & "',"
                                                                                                                                                    StringaSQL &= "'" & FormattaStringaPerQuerySQL(TestoWorkinfo.ToString) & "',"
                                                                                                                                                    StringaSQL &= (SwPublic.ToSqlByte).ToString & ","
                                                                                                                                                    StringaSQL &= BinaryToSQLString(SidOperatoreNT) & ")"

                                                                                                                                                    sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                    sc.Transaction = Tran

                                                                                                                                                    ' Step 23 writes the work-log row for a resume or a
                                                                                                                                                    ' change of reason.
                                                                                                                                                    IDLavorazione = 23
                                                                                                                                                    Try
                                                                                                                                                        sc.ExecuteNonQuery()

                                                                                                                                                    Catch ex As Exception
                                                                                                                                                        Errore = True
                                                                                                                                                        StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                        ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                    End Try
                                                                                                                                                End If

                                                                                                                                                ' A failed work-log insert skips both branches, and
                                                                                                                                                ' the matching Else at the end of this block rolls
                                                                                                                                                ' back with -1.
                                                                                                                                                If Errore = False Then
                                                                                                                                                    ' GUID_NULLO on a suspended ticket means resume. Any
                                                                                                                                                    ' other reason that differs from the current one
                                                                                                                                                    ' means a change of reason; an identical reason
                                                                                                                                                    ' gives -93.
                                                                                                                                                    If SIDSospensione = GUID_NULLO Then
                                                                                                                                                        ' Resume clears all three suspension columns
                                                                                                                                                        ' together. DataLavorazioneCorrente is not touched,
                                                                                                                                                        ' so work does not restart automatically when the
                                                                                                                                                        ' suspension ends.
                                                                                                                                                        StringaSQL = "update StoricoChiamate"
                                                                                                                                                        StringaSQL &= " set SIDOperatoreSospensione = NULL,"
                                                                                                                                                        StringaSQL &= "   SIDSospensione = NULL,"
                                                                                                                                                        StringaSQL &= "   DataSospensione = NULL,"
                                                                                                                                                        ' DataModifica is set to Adesso, as in the
                                                                                                                                                        ' suspension branch.
                                                                                                                                                        StringaSQL &= "   DataModifica = " & TimeToSQLString(Adesso) & ","
                                                                                                                                                        StringaSQL &= "   SIDOperatoreModifica = " & BinaryToSQLString(SidOperatoreNT) & ","
                                                                                                                                                        ' This is the counter already raised by one when
                                                                                                                                                        ' logging is on, or the unchanged value otherwise.
                                                                                                                                                        StringaSQL &= "   UltimoProgressivoModifica = " & UltimoProgressivoModifica
                                                                                                                                                        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                        StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                        StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                        StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                                        sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                        sc.Transaction = Tran

                                                                                                                                                        ' Step 24 clears the suspension on the ticket.
                                                                                                                                                        IDLavorazione = 24
                                                                                                                                                        Try
                                                                                                                                                            sc.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            Errore = True
                                                                                                                                                            StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                        End Try

                                                                                                                                                        If Errore = False Then
                                                                                                                                                            ' The period closed here is the one numbered
                                                                                                                                                            ' UltimoProgressivoSospensione on the ticket. Resume
                                                                                                                                                            ' does not increment that counter, so the number
                                                                                                                                                            ' written at suspension time and the one used here
                                                                                                                                                            ' must agree.
                                                                                                                                                            StringaSQL = "update StoricoChiamatePeriodiSospensione"
                                                                                                                                                            ' The resume time and the resuming operator close
                                                                                                                                                            ' the period.
                                                                                                                                                            StringaSQL &= " set DataRiattivazione = " & TimeToSQLString(Adesso) & ","
                                                                                                                                                            StringaSQL &= "   SIDOperatoreRiattivazione = " & BinaryToSQLString(SidOperatoreNT)
                                                                                                                                                            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                            StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                            StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                            StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                            ' The period to close is the one opened by the
                                                                                                                                                            ' suspension, identified by the number on the
                                                                                                                                                            ' ticket.
                                                                                                                                                            StringaSQL &= "   and ProgressivoSospensione = " & UltimoProgressivoSospensione

                                                                                                                                                            sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                            sc.Transaction = Tran

                                                                                                                                                            ' Step 25 closes the suspension period row.
                                                                                                                                                            IDLavorazione = 25
                                                                                                                                                            Try
                                                                                                                                                                sc.ExecuteNonQuery()

                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                Errore = True
                                                                                                                                                                StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                ContextConnection.Send(StringaErrore.ToString)

                                                                                                                                                            End Try
                                                                                                                                                            If Errore = False Then
                                                                                                                                                                If AttivaLogChiamate = True Then
                                                                                                                                                                    If OrganizzazioneTicketServerModifica.Trim.ToUpper = NomeServer.Trim.ToUpper Then
                                                                                                                                                                        ' As in the suspension branch, the status is re-read
                                                                                                                                                                        ' after the resume update inside the transaction and
                                                                                                                                                                        ' compared with the status before it.
                                                                                                                                                                        StatusNuovoTicket = Tran_LeggiStatoChiamata(conn, Tran, SIDOrganizzazione.Value, SIDTipoChiamata.Value, AnnoRiferimento.Value, NumeroChiamata.Value)

                                                                                                                                                                        If StatusAttualeTicket <> StatusNuovoTicket Then
                                                                                                                                                                            StringaSQL = "update StoricoChiamate"
                                                                                                                                                                            ' The same stored-value-plus-one rule as in the
                                                                                                                                                                            ' suspension branch; the insert below repeats the
                                                                                                                                                                            ' same expression.
                                                                                                                                                                            StringaSQL &= " set UltimoProgressivoLogStatoEAssegnazioni = " & (ProgressivoLogStatoEAssegnazione + 1).ToString
                                                                                                                                                                            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                                            StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                                            StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                                            StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                                                            sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                            sc.Transaction = Tran

                                                                                                                                                                            ' Step 26 raises the state-log counter after a
                                                                                                                                                                            ' resume.
                                                                                                                                                                            IDLavorazione = 26
                                                                                                                                                                            Try
                                                                                                                                                                                sc.ExecuteNonQuery()
                                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                                Errore = True
                                                                                                                                                                                StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                            End Try

                                                                                                                                                                            If Not Errore Then
                                                                                                                                                                                StringaSQL = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                                                                StringaSQL &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                                                                StringaSQL &= "   StatoChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
                                                                                                                                                                                StringaSQL &= "   SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                                                                StringaSQL &= "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                                StringaSQL &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                StringaSQL &= AnnoRiferimento.ToString & ","
                                                                                                                                                                                StringaSQL &= NumeroChiamata.ToString & ","
                                                                                                                                                                                StringaSQL &= (ProgressivoLogStatoEAssegnazione + 1).ToString & ","
                                                                                                                                                                                ' The status is computed inside the insert, so it
                                                                                                                                                                                ' reflects the cleared suspension columns.
                                                                                                                                                                                StringaSQL &= "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                StringaSQL &= AnnoRiferimento.ToString & ","
                                                                                                                                                                                StringaSQL &= NumeroChiamata.ToString & "),"
                                                                                                                                                                                StringaSQL &= "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                                                                                StringaSQL &= "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                                                                                StringaSQL &= "'" & SIDGruppoSupporto.ToString & "',"
                                                                                                                                                                                ' A "00" text for the assigned operator is written
                                                                                                                                                                                ' as NULL, as in the suspension branch.
                                                                                                                                                                                If BinaryToString(SidOperatoreAssegnato) <> "00" Then
                                                                                                                                                                                    StringaSQL &= BinaryToSQLString(SidOperatoreAssegnato) & ","
                                                                                                                                                                                Else
                                                                                                                                                                                    StringaSQL &= "null,"
                                                                                                                                                                                End If
                                                                                                                                                                                StringaSQL &= TimeToSQLString(Adesso) & ","
                                                                                                                                                                                StringaSQL &= BinaryToSQLString(SidOperatoreNT) & ")"

                                                                                                                                                                                sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                sc.Transaction = Tran

                                                                                                                                                                                ' Step 27 inserts the state-log row for the resume.
                                                                                                                                                                                IDLavorazione = 27
                                                                                                                                                                                Try
                                                                                                                                                                                    sc.ExecuteNonQuery()
                                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                                    Errore = True
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                    ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try
                                                                                                                                                                            Else
                                                                                                                                                                                ' Reached when step 26 failed.
                                                                                                                                                                                Ritorno = -1
                                                                                                                                                                            End If
                                                                                                                                                                        End If

                                                                                                                                                                        If Errore = False Then
                                                                                                                                                                            ' The change-log header for the resume uses the
                                                                                                                                                                            ' counter raised before the branch was chosen.
                                                                                                                                                                            StringaSQL = "insert into StoricoChiamateLogModifiche"
                                                                                                                                                                            StringaSQL &= " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                                                            StringaSQL &= " DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                            StringaSQL &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                            StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                            StringaSQL &= AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                                                                            StringaSQL &= UltimoProgressivoModifica & ","
                                                                                                                                                                            StringaSQL &= TimeToSQLString(Adesso) & ","
                                                                                                                                                                            StringaSQL &= BinaryToSQLString(SidOperatoreNT) & ")"

                                                                                                                                                                            sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                            sc.Transaction = Tran

                                                                                                                                                                            ' Step 28 inserts the change-log header for the
                                                                                                                                                                            ' resume.
                                                                                                                                                                            IDLavorazione = 28
                                                                                                                                                                            Try
                                                                                                                                                                                sc.ExecuteNonQuery()
                                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                                Errore = True
                                                                                                                                                                                StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                            End Try
                                                                                                                                                                        End If

                                                                                                                                                                        If Errore = False Then
                                                                                                                                                                            ' The status detail row is written only when the
                                                                                                                                                                            ' status read back differs from the one read at the
                                                                                                                                                                            ' start.
                                                                                                                                                                            If StatusAttualeTicket <> StatusNuovoTicket Then
                                                                                                                                                                                StringaSQL = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoStatusChiamata, CByte(StatusAttualeTicket).ToString, CByte(StatusNuovoTicket).ToString)

                                                                                                                                                                                sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                sc.Transaction = Tran

                                                                                                                                                                                ' Step 29 writes the status detail row for the
                                                                                                                                                                                ' resume.
                                                                                                                                                                                IDLavorazione = 29
                                                                                                                                                                                Try
                                                                                                                                                                                    sc.ExecuteNonQuery()
                                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                                    Errore = True
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                    ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try
                                                                                                                                                                            End If
                                                                                                                                                                        End If

                                                                                                                                                                        If Errore = False Then
                                                                                                                                                                            ' In this branch SIDSospensione is GUID_NULLO, so
                                                                                                                                                                            ' the test passes whenever the stored reason was not
                                                                                                                                                                            ' NULL.
                                                                                                                                                                            If SidSospensioneVecchia <> SIDSospensione Then
                                                                                                                                                                                ' On resume the new reason is logged as the text of
                                                                                                                                                                                ' GUID_NULLO, because the column itself was set to
                                                                                                                                                                                ' NULL.
                                                                                                                                                                                StringaSQL = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDSospensione, SidSospensioneVecchia.ToString, GUID_NULLO.ToString)

                                                                                                                                                                                sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                sc.Transaction = Tran

                                                                                                                                                                                ' Step 30 writes the reason detail row for the
                                                                                                                                                                                ' resume.
                                                                                                                                                                                IDLavorazione = 30
                                                                                                                                                                                Try
                                                                                                                                                                                    sc.ExecuteNonQuery()
                                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                                    Errore = True
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                    ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try
                                                                                                                                                                            End If
                                                                                                                                                                        End If

                                                                                                                                                                        If Errore = False Then
                                                                                                                                                                            If DataSospensioneVecchia <> Adesso Then
                                                                                                                                                                                ' On resume the new suspension date is logged as
                                                                                                                                                                                ' DATA_DUMMY, the same sentinel the procedure uses
                                                                                                                                                                                ' for a NULL date.
                                                                                                                                                                                StringaSQL = StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataSospensione, DataSospensioneVecchia.Value, CType(DATA_DUMMY, Date))

                                                                                                                                                                                sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                sc.Transaction = Tran

                                                                                                                                                                                ' Step 31 writes the suspension date detail row for
                                                                                                                                                                                ' the resume.
                                                                                                                                                                                IDLavorazione = 31
                                                                                                                                                                                Try
                                                                                                                                                                                    sc.ExecuteNonQuery()
                                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                                    Errore = True
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                    ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try
                                                                                                                                                                            End If
                                                                                                                                                                        End If
                                                                                                                                                                    Else
                                                                                                                                                                        Tran.Rollback()

                                                                                                                                                                        Ritorno = -94
                                                                                                                                                                        ' With logging on but the modification server
                                                                                                                                                                        ' different from this server, the transaction is
                                                                                                                                                                        ' rolled back and the procedure leaves at once with
                                                                                                                                                                        ' -94. No mail is sent.
                                                                                                                                                                        Exit Sub
                                                                                                                                                                    End If
                                                                                                                                                                End If

                                                                                                                                                                ' The mail and the commit run only when every resume
                                                                                                                                                                ' write succeeded.
                                                                                                                                                                If Errore = False Then
                                                                                                                                                                    ' Created only after every resume write has
                                                                                                                                                                    ' succeeded, on the same transaction.
                                                                                                                                                                    OggMail = New OggettoMail(conn, Tran, SIDOrganizzazione)
                                                                                                                                                                    ' The resume notice receives the suspension data
                                                                                                                                                                    ' read before this call cleared it, so it can report
                                                                                                                                                                    ' which suspension ended.
                                                                                                                                                                    If OggMail.InviaMessaggi_TicketRiattivazione(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatusAttualeTicket, SidSospensioneVecchia, DataSospensioneVecchia, OperatoreSospensioneVecchio.Value, TestoWorkinfo, SwPublic) = True Then
                                                                                                                                                                        ' 2 is returned for a successful resume and, in the
                                                                                                                                                                        ' branch for changing the reason, for a successful
                                                                                                                                                                        ' change of reason. 20 again means a failed mail
                                                                                                                                                                        ' send while the changes are still committed.
                                                                                                                                                                        Ritorno = 2

                                                                                                                                                                    Else
                                                                                                                                                                        Ritorno = 20
                                                                                                                                                                    End If
                                                                                                                                                                    ' The commit runs whether the notice succeeded (2)
                                                                                                                                                                    ' or failed (20).
                                                                                                                                                                    Tran.Commit()

                                                                                                                                                                Else
                                                                                                                                                                    ' Reached when a log write in steps 26 to 31 failed.
                                                                                                                                                                    Tran.Rollback()

                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                End If
                                                                                                                                                            Else
                                                                                                                                                                ' Reached when step 25, closing the period, failed.
                                                                                                                                                                Tran.Rollback()

                                                                                                                                                                Ritorno = -1
                                                                                                                                                            End If
                                                                                                                                                        Else
                                                                                                                                                            ' Reached when step 24, the ticket update, failed.
                                                                                                                                                            Tran.Rollback()

                                                                                                                                                            Ritorno = -1
                                                                                                                                                        End If
                                                                                                                                                    ElseIf Variazione Then
                                                                                                                                                        ' The ticket is already suspended and a different,
                                                                                                                                                        ' non-null reason was requested. The reason and the
                                                                                                                                                        ' operator are replaced. DataSospensione and the
                                                                                                                                                        ' period number are kept, so the same suspension
                                                                                                                                                        ' period continues under the new reason. An
                                                                                                                                                        ' identical reason gives -93.
                                                                                                                                                        StringaSQL = "update StoricoChiamate"
                                                                                                                                                        ' The caller becomes the suspension operator of the
                                                                                                                                                        ' continuing period.
                                                                                                                                                        StringaSQL &= " set SIDOperatoreSospensione = " & BinaryToSQLString(SidOperatoreNT) & ","
                                                                                                                                                        StringaSQL &= "   SIDSospensione = '" & SIDSospensione.ToString & "',"
                                                                                                                                                        StringaSQL &= "   DataModifica = " & TimeToSQLString(Adesso) & ","
                                                                                                                                                        StringaSQL &= "   SIDOperatoreModifica = " & BinaryToSQLString(SidOperatoreNT) & ","
                                                                                                                                                        StringaSQL &= "   UltimoProgressivoModifica = " & UltimoProgressivoModifica
                                                                                                                                                        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                        StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                        StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                        StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                                        sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                        sc.Transaction = Tran

                                                                                                                                                        ' Step 32 writes the new reason to the ticket row.
                                                                                                                                                        IDLavorazione = 32
                                                                                                                                                        Try
                                                                                                                                                            sc.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            Errore = True
                                                                                                                                                            StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                        End Try

                                                                                                                                                        If Errore = False Then
                                                                                                                                                            ' The open period is found through
                                                                                                                                                            ' UltimoProgressivoSospensione as read from the
                                                                                                                                                            ' ticket. This branch does not increment it, so the
                                                                                                                                                            ' period opened at suspension time gets the new
                                                                                                                                                            ' reason.
                                                                                                                                                            StringaSQL = "update StoricoChiamatePeriodiSospensione"
                                                                                                                                                            StringaSQL &= " set SIDSospensione = '" & SIDSospensione.ToString & "'"
                                                                                                                                                            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                            StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                            StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                            StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                            ' Same period number as used on resume; this branch
                                                                                                                                                            ' only changes the reason.
                                                                                                                                                            StringaSQL &= "   and ProgressivoSospensione = " & UltimoProgressivoSospensione

                                                                                                                                                            sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                            sc.Transaction = Tran

                                                                                                                                                            ' Step 33 writes the new reason to the open period
                                                                                                                                                            ' row.
                                                                                                                                                            IDLavorazione = 33
                                                                                                                                                            Try
                                                                                                                                                                sc.ExecuteNonQuery()
                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                Errore = True
                                                                                                                                                                StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                            End Try

                                                                                                                                                            If Errore = False Then
                                                                                                                                                                ' A change of reason writes no state-log row because
                                                                                                                                                                ' the status stays suspended; only the change-log
                                                                                                                                                                ' header and the reason detail row are written.
                                                                                                                                                                If AttivaLogChiamate = True Then
                                                                                                                                                                    If OrganizzazioneTicketServerModifica.Trim.ToUpper = NomeServer.Trim.ToUpper Then
                                                                                                                                                                        StringaSQL = "insert into StoricoChiamateLogModifiche"
                                                                                                                                                                        StringaSQL &= " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                                                        StringaSQL &= " DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                        StringaSQL &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                        StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                        StringaSQL &= AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                                                                        StringaSQL &= UltimoProgressivoModifica & ","
                                                                                                                                                                        StringaSQL &= TimeToSQLString(Adesso) & ","
                                                                                                                                                                        StringaSQL &= BinaryToSQLString(SidOperatoreNT) & ")"

                                                                                                                                                                        sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                        sc.Transaction = Tran

                                                                                                                                                                        ' Step 34 inserts the change-log header for the
                                                                                                                                                                        ' change of reason.
                                                                                                                                                                        IDLavorazione = 34
                                                                                                                                                                        Try
                                                                                                                                                                            sc.ExecuteNonQuery()
                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                            Errore = True
                                                                                                                                                                            StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                            ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                        End Try

                                                                                                                                                                        If Errore = False Then
                                                                                                                                                                            ' This test is true here, because the branch is
                                                                                                                                                                            ' entered only when Variazione is set from the same
                                                                                                                                                                            ' comparison.
                                                                                                                                                                            If SidSospensioneVecchia <> SIDSospensione Then
                                                                                                                                                                                StringaSQL = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDSospensione, SidSospensioneVecchia.ToString, SIDSospensione.ToString)

                                                                                                                                                                                sc = New SqlCommand(StringaSQL, conn)
                                                                                                                                                                                sc.Transaction = Tran

                                                                                                                                                                                ' Step 35 writes the reason detail row.
                                                                                                                                                                                IDLavorazione = 35
                                                                                                                                                                                Try
                                                                                                                                                                                    sc.ExecuteNonQuery()
                                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                                    Errore = True
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & TM.ToString & " - " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                    ContextConnection.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try
                                                                                                                                                                            End If
                                                                                                                                                                        Else
                                                                                                                                                                            ' Reached when the header insert of step 34 failed.
                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                        End If
                                                                                                                                                                    Else
                                                                                                                                                                        Tran.Rollback()

                                                                                                                                                                        Ritorno = -94
                                                                                                                                                                        ' Same rule as for resume: logging is on but this is
                                                                                                                                                                        ' not the configured modification server, so the
                                                                                                                                                                        ' call rolls back and returns -94 immediately.
                                                                                                                                                                        Exit Sub
                                                                                                                                                                    End If
                                                                                                                                                                End If

                                                                                                                                                                If Errore = False Then
                                                                                                                                                                    ' Created only after every write for the change of
                                                                                                                                                                    ' reason has succeeded.
                                                                                                                                                                    OggMail = New OggettoMail(conn, Tran, SIDOrganizzazione)
                                                                                                                                                                    ' The notice for a changed reason uses the
                                                                                                                                                                    ' suspension notice and receives the previous
                                                                                                                                                                    ' reason, so both old and new reason are available
                                                                                                                                                                    ' to it.
                                                                                                                                                                    If OggMail.InviaMessaggi_TicketSospensione(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatusAttualeTicket, SidSospensioneVecchia, DataSospensioneVecchia, OperatoreSospensioneVecchio.Value, TestoWorkinfo, SwPublic) = True Then
                                                                                                                                                                        Ritorno = 2

                                                                                                                                                                    Else
                                                                                                                                                                        Ritorno = 20
                                                                                                                                                                    End If
                                                                                                                                                                    ' The notice has already run inside the transaction
                                                                                                                                                                    ' when the commit happens, as in the other two
                                                                                                                                                                    ' branches.
                                                                                                                                                                    Tran.Commit()

                                                                                                                                                                Else
                                                                                                                                                                    ' Reached when step 34 or step 35 failed.
                                                                                                                                                                    Tran.Rollback()

                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                End If
                                                                                                                                                            Else
                                                                                                                                                                ' Reached when step 33, the period update, failed.
                                                                                                                                                                Tran.Rollback()

                                                                                                                                                                Ritorno = -1
                                                                                                                                                            End If
                                                                                                                                                        Else
                                                                                                                                                            ' Reached when step 32, the ticket update, failed.
                                                                                                                                                            Tran.Rollback()

                                                                                                                                                            Ritorno = -1
                                                                                                                                                        End If
                                                                                                                                                    Else
                                                                                                                                                        Tran.Rollback()

                                                                                                                                                        ' Requesting the reason the ticket already has is
                                                                                                                                                        ' refused with -93 and changes nothing.
                                                                                                                                                        Ritorno = -93
                                                                                                                                                    End If
                                                                                                                                                Else
                                                                                                                                                    ' Reached when step 23, the work-log insert, failed.
                                                                                                                                                    Tran.Rollback()

                                                                                                                                                    Ritorno = -1
                                                                                                                                                End If
                                                                                                                                            Else
                                                                                                                                                ' Pairs with the TicketServerSospensione test of the
                                                                                                                                                ' resume and change branch; no write has run yet.
                                                                                                                                                Tran.Rollback()

                                                                                                                                                Ritorno = -129
                                                                                                                                            End If
                                                                                                                                        Else
                                                                                                                                            Tran.Rollback()

                                                                                                                                            Ritorno = -99
                                                                                                                                        End If
                                                                                                                                    Else
                                                                                                                                        ' Reached when step 11 failed; no write has run yet.
                                                                                                                                        Tran.Rollback()

                                                                                                                                        Ritorno = -1
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    ' Pairs with the test that compares the assigned
                                                                                                                                    ' operator with the caller.
                                                                                                                                    Tran.Rollback()

                                                                                                                                    Ritorno = -88
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                Tran.Rollback()

                                                                                                                                Ritorno = -124
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' Reached when step 10, the reason lookup, failed.
                                                                                                                            Tran.Rollback()

                                                                                                                            Ritorno = -1
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        ' Pairs with the GUID_SISTEMA test; nothing has been
                                                                                                                        ' written at this point.
                                                                                                                        Tran.Rollback()

                                                                                                                        Ritorno = -99
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' Pairs with the test for reasons this procedure
                                                                                                                    ' cannot resume or change; nothing has been written
                                                                                                                    ' yet.
                                                                                                                    Tran.Rollback()

                                                                                                                    Ritorno = -95
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' Pairs with the DataModifica test; every refusal
                                                                                                                ' from here down happens before any statement has
                                                                                                                ' written anything.
                                                                                                                Tran.Rollback()

                                                                                                                Ritorno = -127
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' Pairs with the permission rules; the transaction
                                                                                                            ' has only read so far.
                                                                                                            Tran.Rollback()

                                                                                                            ' The refusal code tells whether a contract was
                                                                                                            ' present: -312 when the ticket has a contract whose
                                                                                                            ' flag forbids suspension, -313 when it has no
                                                                                                            ' contract.
                                                                                                            If SIDContrattoTicketAttuale <> GUID_NULLO Then
                                                                                                                Ritorno = -312
                                                                                                            Else
                                                                                                                Ritorno = -313
                                                                                                            End If
                                                                                                        End If
                                                                                                    Else
                                                                                                        ' Pairs with the contract organization test.
                                                                                                        Tran.Rollback()

                                                                                                        Ritorno = -48
                                                                                                    End If
                                                                                                Else
                                                                                                    ' Reached when step 9, the contract lookup, failed.
                                                                                                    Tran.Rollback()

                                                                                                    Ritorno = -1
                                                                                                End If
                                                                                            Else
                                                                                                ' Pairs with the supplier organization test.
                                                                                                Tran.Rollback()

                                                                                                Ritorno = -339
                                                                                            End If
                                                                                        Else
                                                                                            ' Reached when step 8, the supplier lookup, failed.
                                                                                            Tran.Rollback()

                                                                                            Ritorno = -1
                                                                                        End If
                                                                                    Else
                                                                                        ' Pairs with the support-group membership test.
                                                                                        Tran.Rollback()

                                                                                        Ritorno = -89
                                                                                    End If
                                                                                Else
                                                                                    ' Reached when step 7, the membership lookup,
                                                                                    ' failed.
                                                                                    Tran.Rollback()

                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                ' Pairs with the dependency test.
                                                                                Tran.Rollback()

                                                                                Ritorno = -120
                                                                            End If
                                                                        Else
                                                                            ' Pairs with the missing-supplier test.
                                                                            Tran.Rollback()

                                                                            Ritorno = -121
                                                                        End If
                                                                    Else
                                                                        ' Pairs with the closed-ticket test.
                                                                        Tran.Rollback()

                                                                        Ritorno = -87
                                                                    End If
                                                                Else
                                                                    ' Pairs with the never-assigned test.
                                                                    Tran.Rollback()

                                                                    Ritorno = -301
                                                                End If
                                                            Else
                                                                ' Pairs with the combined status and request test.
                                                                Tran.Rollback()

                                                                Ritorno = -363
                                                            End If
                                                        Else
                                                            ' Pairs with the ticket existence test.
                                                            Tran.Rollback()

                                                            Ritorno = -86
                                                        End If
                                                    Else
                                                        ' Reached when step 6, the ticket read, failed.
                                                        Tran.Rollback()

                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    ' Pairs with the administrative suspension test.
                                                    Tran.Rollback()

                                                    Ritorno = -34
                                                End If
                                            Else
                                                ' Pairs with the HomeServer test.
                                                Tran.Rollback()

                                                Ritorno = -6
                                            End If
                                        Else
                                            ' Pairs with the organization existence test.
                                            Tran.Rollback()

                                            Ritorno = -5
                                        End If
                                    Else
                                        ' Reached when step 5, the organization read, failed.
                                        Tran.Rollback()

                                        Ritorno = -1
                                    End If
                                Else
                                    ' Pairs with the update-in-progress test.
                                    Tran.Rollback()

                                    Ritorno = -4
                                End If
                            Else
                                ' Reached when step 4, the Configurazione read, failed.
                                Tran.Rollback()

                                Ritorno = -1
                            End If
                        Else
                            ' Pairs with the comparison of LX001's output with the year-derived
                            ' value.
                            Tran.Rollback()

                            Ritorno = -3
                        End If
                    Else
                        ' Reached when step 3, the LX001 execution, failed.
                        Tran.Rollback()

                        Ritorno = -1
                    End If
                Else
                    ' Reached when step 2, building the LX001 command, failed.
                    Tran.Rollback()

                    Ritorno = -1
                End If
            Else
                ' Reached when step 1, the caller query, failed.
                Tran.Rollback()

                Ritorno = -1
            End If

        Catch ex As Exception
            ' The outer handler reports "0000" as step and the last IDLavorazione after "LP:", so
            ' it can be told apart from step messages. Every unhandled exception, including a
            ' failed typed read of a NULL column, ends here with -1.
            StringaErrore = "[" & TM.ToString & " - 0000 - LP: " & Right("0000" & IDLavorazione.ToString, 4) & "] - " & ex.Message
            ContextConnection.Send(StringaErrore.ToString)

            ' An exception thrown while a reader is open, such as a failed typed read, leaves it
            ' open. It is closed before the rollback, in keeping with the rule that no other
            ' command runs on the connection while a reader is open.
            If Not sr Is Nothing AndAlso Not sr.IsClosed Then sr.Close()
            ' An exception thrown before BeginTransaction leaves Tran as Nothing; in that case
            ' there is nothing to roll back.
            If Not Tran Is Nothing Then
                Tran.Rollback()
            End If

            ' -1 is the generic technical failure. The specific negative codes are set by the
            ' business checks above.
            Ritorno = -1

        Finally
            ' Runs on every exit from the Try, including the GoTo to EndProcedure and both Exit
            ' Sub paths.
            If Not conn Is Nothing Then conn.Dispose()
        End Try

' Only the permission test jumps here; every other path ends at the Try blocks above.
EndProcedure:
    End Sub

End Class
