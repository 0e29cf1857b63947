' Starts or stops work on one support ticket for the calling operator, as a SQL Server CLR
' procedure that runs on the caller's context connection inside one local transaction. Control
' walks down a ladder of nested checks: server and login, a check value from LX001, the
' configuration update flag, the organization, the ticket row and its status, the start/stop rule,
' group membership, supplier, contract, operator ownership and the work server. Each failed check
' rolls back and sets its own Ritorno. When every check passes, the ticket row is updated, a work
' period is opened or closed, an optional work-info row is added, and, with logging on, the change
' and status logs are written; then the mails are sent and the transaction is committed. Values
' read by one lookup, such as the counters, the group keys and the dates, are kept in locals and
' reused by the later writes, so each read must run before the writes that depend on it.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures
    '*******************************************
    '*******************************************
    '**                                       **
    '**         STORED PROCEDURES LanleRix       **
    '**                                       **
    '*******************************************
    '*******************************************


    <SqlProcedure()>
    Public Shared Sub SPChiamataMiaLavora( _
                        <Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
                        <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                        ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                        ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                        ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                        ByVal AnnoRiferimento As SqlTypes.SqlInt16, _
                        ByVal NumeroChiamata As SqlTypes.SqlInt32, _
                        ByVal SwAvviaLavorazione As SqlTypes.SqlBoolean, _
                        <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlTypes.SqlString, _
                        ByVal SwPublic As SqlTypes.SqlBoolean)

        '-------------------------------------------------------
        '--  Tipo e Livello oggetto: SP - 2 (con transazione)
        '-------------------------------------------------------

        '--------------------------------------------------------------------------
        '--  Questa SP avvia o arresta la lavorazione per la chiamata specificata.
        '--


        '-------------------------------------------------------------------
        '--  Dichiarazione variabili per uso in lettura record da tabelle
        '--  varie (circuito comune)
        '-------------------------------------------------------------------
        Dim SwTrovato As Boolean = False
        ' The procedure runs in a single transaction on the caller's session. Every path that does
        ' not reach the commit rolls back, so either the ticket row, the work period, the
        ' work-info row, the logs and the status change are all saved, or none of them are.
        ' Ritorno tells the caller which path was taken: 2 means done, 20 means done but the mails
        ' failed, 23 means a rights probe only, and negative codes mean a rule failed or a step
        ' raised an error.
        Dim Tran As SqlTransaction = Nothing

        ' Holds the result of the stop-all helper. Only the value 2 lets the ticket update go
        ' ahead; any other value is rolled back and handed to the caller unchanged as Ritorno.
        Dim Ritorno2 As Integer = 2
        ' Starts as Nothing so that the Finally block can tell whether a connection was created.
        ' On the rights-test exit, and on any error before the connection is built, there is
        ' nothing to dispose.
        Dim CnT As SqlConnection = Nothing
        ' A new command object is built for every step and replaces the previous one. Each command
        ' must be enlisted in Tran, because SqlClient refuses to run a command that is not
        ' enlisted when its connection has a pending local transaction.
        Dim ComT As SqlCommand
        ' Only one reader is open at a time. Every lookup closes it and sets it back to Nothing
        ' before the next command runs on the same connection, and the outer catch relies on that
        ' to decide whether a reader still needs closing.
        Dim RdrT As SqlClient.SqlDataReader
        ' Plays two roles: its name, through ToString, heads every error message, and its numeric
        ' value is the third input of LX001.
        Dim TipoProc As TipoProcedura = TipoProcedura.SPChiamataMiaLavora
        ' Holds the name of the parameter being added while the LX001 call is built. It has no
        ' other use.
        Dim NomeParam As String
        ' The pipe back to the calling client. Each error message is sent through it as soon as it
        ' occurs, in addition to being returned in StringaErrore.
        Dim MyPipe As SqlPipe
        ' Step number from 1 to 19, set just before each command runs. Its value when a failure
        ' happens is what appears, padded to four digits, in the error text.
        Dim RitornoComando As Integer = 0
        ' Text of the current ad-hoc command, rebuilt from scratch at each step by string
        ' concatenation. Keys, numbers, dates and SIDs are pasted in as literals.
        Dim StringaSQL As String
        ' The four LX001 parameters are three integer inputs and one integer output, which is read
        ' back after the call.
        Dim ParamI01 As SqlClient.SqlParameter
        Dim ParamI02 As SqlClient.SqlParameter
        Dim ParamI03 As SqlClient.SqlParameter
        ' The only output of LX001. Its value decides whether anything past the preliminary checks
        ' runs.
        Dim ParamO04 As SqlClient.SqlParameter
        ' Becomes True when any step handler catches an exception. From then on every later step
        ' is skipped, and the Else branch at the same nesting level rolls back, usually with
        ' MENO_UNO.
        Dim Errore As Boolean
        ' Captured once and used everywhere. The modification date, the first-work and
        ' current-work dates, the work-period start or end, the work-info row and every log row
        ' all carry this same instant.
        Dim DataOdierna As Date
        Dim DifferenzaGiorni As Integer
        Dim DifferenzaMesi As Integer


        '-----------------------------------------------------------
        ' --- dichiarazione variabili usate
        '-----------------------------------------------------------
        Dim SwTicketInAggiornamento As Boolean = True
        ' Stays empty when the organization row has a blank home server. The home-server check
        ' then lets the call through on any instance.
        Dim SIDHomeServerOrganizzazione As String = ""
        Dim SwTicketPerTicketServer As Boolean = True
        ' Name of the server that is allowed to write log rows, trimmed and upper-cased when read.
        ' It is compared with this instance's name only when logging is on.
        Dim SIDTicketServerModificaChiamate As String = ""
        ' Name of the server on which start and stop are allowed, trimmed and upper-cased when
        ' read. Unlike the home server, a blank value gets no exception: it matches only when
        ' @@servername also reads as empty.
        Dim SIDTicketServerLavorazioneChiamate As String = ""
        ' Read from the organization row. It decides whether the change counter moves and whether
        ' any log row or log-server check happens, and it is handed to the stop-all helper.
        Dim SwAttivaLogChiamate As Boolean
        ' Contract-level flag for keeping several tickets in work at once. It stays False when the
        ' ticket has no contract or the contract row is not found.
        Dim SwConsenti As Boolean = False
        ' Organization-level flag for the same purpose. It is consulted only for tickets without a
        ' contract.
        Dim SwConsentiS As Boolean = False
        ' Receives the first column of every existence lookup. Each lookup first resets it to
        ' GUID_NULLO, so a value left over from an earlier lookup can never make a later one pass.
        Dim appoggioSqlGuid As SqlTypes.SqlGuid


        '--------------------------------------------------------------------
        '-- Variabili pertinenti alla chiamata letta
        '--------------------------------------------------------------------
        Dim DataModificaTmp As Date
        ' Counters read from the ticket row. The change counter and the work-period counter are
        ' raised locally and written back by the ticket update. The status-log counter is written
        ' back as its value plus one, and only when the status changes.
        Dim UltimoProgressivoModificaTmp As Integer = 0
        Dim UltimoProgressivoLogStatoEAssegnazioniTmp As Integer = 0
        Dim UltimoProgressivoLavTmp As Integer = 0
        ' Group keys of the ticket. They select the membership row in the group check and are
        ' copied unchanged into the status-log row.
        Dim SIDTipoGruppoSupporto1Tmp As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2Tmp As Guid = GUID_NULLO
        Dim SIDGruppoSupportoTmp As Guid = GUID_NULLO
        ' The 86-byte buffer is replaced by whatever the reader returns for the assigned-operator
        ' column.
        Dim SIDOperatoreAssegnatoTmp() As Byte = New [Byte](85) {}
        ' Assigned only by the ticket read. The one path that uses it, the first-work-operator
        ' change log, always passes through that read first.
        Dim SIDOperatorePrimaLavTmp() As Byte
        ' First-work date from the ticket, or DATA_DUMMY when none could be read. It decides
        ' whether the update sets the first-work fields and whether those fields are logged.
        Dim DataPrimaLavTmp As Date
        ' Current work start from the ticket, or DATA_DUMMY. On a stop it is the start of the
        ' period being closed, the base of the elapsed time sent with the mail, and the old value
        ' in the change log.
        Dim DataLavCorrTmp As Date
        ' Supplier, contract and suspension keys of the ticket. GUID_NULLO in the first two means
        ' "none" and lets the matching existence check pass without a row.
        Dim SIDFornitoreSupportoTmp As Guid = GUID_NULLO
        Dim SIDContrattoTmp As Guid = GUID_NULLO
        Dim SIDSospensioneTmp As Guid = GUID_NULLO
        ' Receives the trimmed login name that suser_sname returns for the first-work operator, or
        ' a placeholder when that column cannot be read.
        Dim Stringa1 As String = ""
        '---------------------------------------
        ' --- dichiarazione variabili usate
        '-----------------------------------------------------------
        Dim SwStatoV2 As Boolean = False
        ' Output of LX001, compared with a value built from the current year.
        Dim Ritorno3 As Integer
        ' Status returned by FNTicketStatus before any write. It drives the accepted-status check,
        ' is passed to the mail calls, and is the old value in the status-change log.
        Dim StatusChiamata As StatusChiamata = StatusChiamata.INDEFINITO
        ' Status read again after the ticket update. It is set only when logging is on and this
        ' instance is the log server.
        Dim StatusChiamata2 As StatusChiamata
        ' Time between the recorded start and now. It is computed only on a stop and passed to the
        ' stop mail.
        Dim IntervalloTempoInAtt As TimeSpan = TimeSpan.Zero
        ' Mail helper. It is created only after every write has succeeded, and it is bound to the
        ' same connection and transaction.
        Dim OggMail As OggettoMail


        '------------------------------------------------------
        '-- Inizializza variabili 
        '------------------------------------------------------

        MyPipe = SqlContext.Pipe()
        ' These resets matter to the outer catch, which tests RdrT against Nothing and reports
        ' RitornoComando, so both must hold known values before the first step.
        ComT = Nothing
        RdrT = Nothing
        StringaSQL = ""
        Errore = False
        TipoProc = TipoProcedura.SPChiamataMiaLavora
        NomeParam = ""
        SwTrovato = False
        RitornoComando = 0

        ' Exceptions that no step handler catches end in the outer catch below, which rolls back
        ' and returns MENO_UNO. Examples are a GetXxx call meeting a NULL or an unexpected type,
        ' or an exception raised by a mail call.
        Try
            ' In rights-test mode the procedure returns 23 before any connection or transaction is
            ' opened, so a caller can check that it may execute the procedure without touching any
            ' data.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                ' Leaving here still runs the Finally block. CnT is still Nothing, so there is
                ' nothing to dispose and no transaction to roll back.
                Exit Sub
            End If

            ' Date.Now is the local clock of the SQL Server host. The check value below uses the
            ' year of this same instant.
            DataOdierna = Date.Now
            ' These two values are computed from the day and month of DataOdierna and go to LX001
            ' as @I_P01 and @I_P02. The same DataOdierna is used for the year check below, so all
            ' three refer to one instant.
            DifferenzaGiorni = (DatePart(Microsoft.VisualBasic.DateInterval.Day, DataOdierna, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) Mod DIVISORE1
            DifferenzaMesi = (DatePart(Microsoft.VisualBasic.DateInterval.Month, DataOdierna, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) Mod DIVISORE2

            '------------------------------------------------------------
            '-- Apre connessione con il DB (circuito locale)
            '------------------------------------------------------------

            CnT = New SqlConnection("context connection=true")
            ' The context connection reuses the calling session instead of opening a new one, so
            ' @@servername and original_login() in the next query describe the caller's own
            ' session.
            CnT.Open()

            '------------------------------------------------------------
            '-- Inizializza l'oggetto transazione
            '------------------------------------------------------------

            Tran = CnT.BeginTransaction

            ' Inizio controlli preliminari-----------------------------------------------------
            '------------------------------------------------------------
            '-- Dichiara le variabili occorrenti
            '------------------------------------------------------------
            Dim IDServerLocaleSQL As String = ""
            ' Starting buffer only. The query below replaces it with the SID the server returns
            ' for the caller.
            Dim IDOperatoreCorrenteSQL() As Byte = New [Byte](85) {}


            ' original_login() returns the login that opened the session, even under
            ' impersonation. That login's SID becomes the "current operator" for the ownership
            ' check and for every operator column written below.
            StringaSQL = "select @@servername, suser_sid(original_login())"
            ' Returns one row with the instance name and the SID of the session's original login.
            ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
            ' Enlisting in Tran is needed here and on every later command, because the connection
            ' already has a pending local transaction.
            ComT.Transaction = Tran
            ' RitornoComando records the last step attempted. The step-level handlers and the
            ' outer catch report it, so a failure can be traced to one command.
            RitornoComando = 1


            Try
                ' This first handler sets the pattern for every step: the exception is caught and
                ' not rethrown, the message is stored and sent, and Errore makes the matching Else
                ' branch roll back.
                RdrT = ComT.ExecuteReader()
            Catch exc As System.Exception
                Errore = True

                ' The message names the procedure and the step that failed, padded to four digits.
                ' Step 3 gives "[SPChiamataMiaLavora - 0003] - " followed by the exception text.
                ' It is also sent to the client through the pipe.
                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                ' The message goes to the client while the transaction is still open. The rollback
                ' comes later, in the Else branch at the end of the outermost level.
                Call MyPipe.Send(StringaErrore.ToString)
            End Try

            ' When step 1 fails, everything else is skipped and the call lands on the final
            ' rollback with MENO_UNO.
            If Not Errore Then
                With RdrT
                    ' Without a row, both values keep their starting values, and the server-name
                    ' checks below compare against an empty name.
                    If .HasRows Then
                        .Read()
                        ' The name is trimmed and upper-cased so that it compares with the stored
                        ' server names, which are normalized the same way when read.
                        IDServerLocaleSQL = UCase(Trim(.GetString(0)))
                        ' GetValue returns Object. The assignment converts it to Byte() and
                        ' discards the starting buffer.
                        IDOperatoreCorrenteSQL = .GetValue(1)
                    End If
                End With
                '------------------------------------------------
                ' -- Leggi la chiave della tabella Configurazione
                '------------------------------------------------

                RdrT.Close()
                ' Cleared after closing so that the outer catch does not try to close it again.
                RdrT = Nothing

                ' Step 2 only builds the command object. It is still guarded so that a failure
                ' here is reported like any other step.
                RitornoComando = 2

                Try
                    ' LX001 runs as a stored procedure inside the same transaction as every other
                    ' step.
                    ComT = New SqlClient.SqlCommand("LX001", CnT)
                    ComT.CommandType = System.Data.CommandType.StoredProcedure
                    ComT.Transaction = Tran
                Catch exc As System.Exception
                    Errore = True

                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                    Call MyPipe.Send(StringaErrore.ToString)
                End Try

                If Not Errore Then

                    NomeParam = "@I_P01"
                    ParamI01 = ComT.Parameters.Add(NomeParam, SqlDbType.Int)
                    ParamI01.Value = DifferenzaGiorni
                    ParamI01.Direction = ParameterDirection.Input

                    NomeParam = "@I_P02"
                    ParamI02 = ComT.Parameters.Add(NomeParam, SqlDbType.Int)
                    ParamI02.Value = DifferenzaMesi
                    ParamI02.Direction = ParameterDirection.Input

                    NomeParam = "@I_P03"
                    ParamI03 = ComT.Parameters.Add(NomeParam, SqlDbType.Int)
                    ' The third input passes the numeric value of TipoProc, the procedure's own
                    ' enum member.
                    ParamI03.Value = TipoProc
                    ParamI03.Direction = ParameterDirection.Input

                    NomeParam = "@O_P04"
                    ParamO04 = ComT.Parameters.Add(NomeParam, SqlDbType.Int)
                    ' Output only; its value is available once ExecuteNonQuery returns.
                    ParamO04.Direction = ParameterDirection.Output

                    RitornoComando = 3
                    Try
                        ' Running the procedure fills @O_P04. A failure here is reported as step 3
                        ' and rolls back with MENO_UNO, not with -3.
                        ComT.ExecuteNonQuery()
                    Catch exc As System.Exception
                        Errore = True

                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                        Call MyPipe.Send(StringaErrore.ToString)
                    End Try

                    ' Only after LX001 has run without error is its output compared; a mismatch
                    ' gives -3.
                    If Not Errore Then
                        ' A NULL output cannot be converted to Integer. That conversion raises an
                        ' error, which falls to the outer catch and gives MENO_UNO.
                        Ritorno3 = CType(ParamO04.Value, Integer)

                        ' The value returned by LX001 must match this expression built from the
                        ' current year. If it does not, nothing else runs, the transaction is
                        ' rolled back, and the result is -3.
                        If Ritorno3 = _
                                ((DatePart(Microsoft.VisualBasic.DateInterval.Year, DataOdierna, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE)) Mod DIVISORECORRETTO Then

                            ' The table is read without a filter, and only the first row returned
                            ' is used.
                            StringaSQL = "select InAggiornamento from Configurazione"
                            ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                            ComT.Transaction = Tran
                            RitornoComando = 4

                            Try
                                ' A failure to run this query rolls back with MENO_UNO, while a
                                ' missing row gives -4.
                                RdrT = ComT.ExecuteReader()
                            Catch exc As System.Exception
                                Errore = True

                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                Call MyPipe.Send(StringaErrore.ToString)
                            End Try

                            If Not Errore Then
                                With RdrT
                                    ' A missing Configurazione row counts as "update in progress",
                                    ' so the call stops with -4 rather than go ahead.
                                    If .HasRows Then
                                        .Read()
                                        ' A NULL InAggiornamento makes GetBoolean throw. The call
                                        ' then ends in the outer catch with MENO_UNO rather than
                                        ' -4.
                                        SwTicketInAggiornamento = .GetBoolean(0)
                                    Else
                                        SwTicketInAggiornamento = True
                                    End If
                                End With
                                ' Closed before the next command runs on the connection.
                                RdrT.Close()
                                RdrT = Nothing
                                ' While InAggiornamento is set, no ticket can be started or
                                ' stopped. The result is -4.
                                If Not SwTicketInAggiornamento Then

                                    ' Reset before the lookup so that a missing row leaves a value
                                    ' that cannot equal the requested organization.
                                    appoggioSqlGuid = GUID_NULLO
                                    ' The organization row supplies the home server, the two
                                    ' ticket servers, the logging switch and the
                                    ' organization-level flag for concurrent work. Server names
                                    ' are trimmed and upper-cased so that they compare against
                                    ' @@servername read the same way.
                                    StringaSQL = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate, TicketServerLavorazione,"
                                    ' The last column is the organization-level concurrent-work
                                    ' flag, used later for tickets without a contract.
                                    StringaSQL = StringaSQL & "   ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla"
                                    StringaSQL = StringaSQL & " from Organizzazioni"
                                    ' The Guid text is quoted and compared as a uniqueidentifier.
                                    ' The same key text is used in every lookup and write below.
                                    StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                    ComT.Transaction = Tran
                                    ' A failure to run this query gives MENO_UNO, and a missing
                                    ' organization row gives -5.
                                    RitornoComando = 5

                                    Try
                                        RdrT = ComT.ExecuteReader()
                                    Catch exc As System.Exception
                                        Errore = True

                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                        Call MyPipe.Send(StringaErrore.ToString)
                                    End Try
                                    If Not Errore Then
                                        With RdrT
                                            If .HasRows Then
                                                Dim i As Integer
                                                .Read()
                                                i = 0
                                                ' Columns are read by position and must follow the
                                                ' order of the select list above.
                                                appoggioSqlGuid = .GetGuid(i)
                                                i += 1
                                                ' GetString throws on a NULL, so a NULL HomeServer
                                                ' ends in the outer catch. Only an empty or blank
                                                ' string counts as "no home server" in the check
                                                ' below.
                                                SIDHomeServerOrganizzazione = .GetString(i).Trim.ToUpper
                                                i += 1
                                                SIDTicketServerModificaChiamate = .GetString(i).Trim.ToUpper
                                                i += 1
                                                ' GetBoolean throws on NULL here too, so both the
                                                ' logging flag and the concurrent-work flag must be
                                                ' set on the organization row.
                                                SwAttivaLogChiamate = .GetBoolean(i)
                                                i += 1
                                                SIDTicketServerLavorazioneChiamate = .GetString(i).Trim.ToUpper
                                                i += 1
                                                SwConsentiS = .GetBoolean(i)

                                            End If
                                        End With
                                        ' Closed before the checks that follow. The lookups below
                                        ' each open a new reader on the same connection.
                                        RdrT.Close()
                                        RdrT = Nothing

                                        ' appoggioSqlGuid was reset to GUID_NULLO before the
                                        ' query. If no organization row was found it stays at that
                                        ' value, the comparison fails, and the result is -5. The
                                        ' same reset-then-compare pattern guards every lookup
                                        ' below.
                                        If appoggioSqlGuid = SIDOrganizzazione Then
                                            ' The organization must be homed on this SQL Server
                                            ' instance or have no home server set. Otherwise the
                                            ' result is -6.
                                            If SIDHomeServerOrganizzazione = IDServerLocaleSQL Or
                                                 Trim(SIDHomeServerOrganizzazione) = "" Then


                                                ' The ticket must be open (no closing date) and
                                                ' currently assigned. Otherwise no row is returned,
                                                ' appoggioSqlGuid stays GUID_NULLO, and the result
                                                ' is -126.
                                                appoggioSqlGuid = GUID_NULLO
                                                ' The ticket lookup uses the four-part key the
                                                ' caller supplied, plus the open and assigned
                                                ' filters further down.
                                                StringaSQL = "select SIDOrganizzazione, DataModifica,"
                                                StringaSQL = StringaSQL & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                ' The three counters read here are the base values
                                                ' that the writes below raise.
                                                StringaSQL = StringaSQL & "   UltimoProgressivoModifica, UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoLavorazione,"
                                                ' The same column is read twice: once as the raw
                                                ' SID, then as the login name that suser_sname
                                                ' derives from it.
                                                StringaSQL = StringaSQL & "   SIDOperatorePrimaLavorazione, suser_sname(SIDOperatorePrimaLavorazione),"
                                                ' Either date may be NULL. The reads below turn a
                                                ' NULL into DATA_DUMMY.
                                                StringaSQL = StringaSQL & "   DataPrimaLavorazione, DataLavorazioneCorrente,"
                                                ' The supplier and contract keys decide which
                                                ' existence checks apply. The suspension key is read
                                                ' with a fallback.
                                                StringaSQL = StringaSQL & "   SIDFornitoreSupporto, SIDContratto, SIDSospensione,"
                                                ' The ticket status comes from dbo.FNTicketStatus
                                                ' and is read as a byte into StatusChiamata, in the
                                                ' last column.
                                                StringaSQL = StringaSQL & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                ' StoricoChiamate is the same row that the later
                                                ' update modifies, so the values read here describe
                                                ' the ticket just before the change.
                                                StringaSQL = StringaSQL & " from StoricoChiamate"
                                                ' The four caller inputs form the ticket key here
                                                ' and in every write below. AnnoRiferimento and
                                                ' NumeroChiamata are pasted in as plain numbers.
                                                StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                StringaSQL = StringaSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                StringaSQL = StringaSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                StringaSQL = StringaSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                StringaSQL = StringaSQL & "   and DataAssegnazioneCorrente is not null"
                                                StringaSQL = StringaSQL & "   and DataChiusura is null"
                                                ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                ComT.Transaction = Tran
                                                ' A failure to run the query gives MENO_UNO. A
                                                ' missing, closed or unassigned ticket gives -126.
                                                RitornoComando = 6

                                                Try
                                                    RdrT = ComT.ExecuteReader()
                                                Catch exc As System.Exception
                                                    Errore = True

                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                    Call MyPipe.Send(StringaErrore.ToString)
                                                End Try

                                                If Not Errore Then
                                                    With RdrT
                                                        ' When no row comes back, every value keeps its
                                                        ' declared starting value and appoggioSqlGuid stays
                                                        ' GUID_NULLO.
                                                        If .HasRows Then
                                                            Dim i As Integer
                                                            .Read()
                                                            ' Each i += 1 moves to the next select column. A
                                                            ' column added or moved in the select list must be
                                                            ' matched here, or every later read shifts by one.
                                                            i = 0
                                                            appoggioSqlGuid = .GetGuid(i)
                                                            i += 1
                                                            ' DataModifica must not be NULL. If it is,
                                                            ' GetDateTime throws and the outer catch reports
                                                            ' step 0006, the last step set.
                                                            DataModificaTmp = .GetDateTime(i)
                                                            i += 1
                                                            ' The three group keys have no fallback. A NULL in
                                                            ' any of them ends in the outer catch with MENO_UNO.
                                                            SIDTipoGruppoSupporto1Tmp = .GetGuid(i)
                                                            i += 1
                                                            SIDTipoGruppoSupporto2Tmp = .GetGuid(i)
                                                            i += 1
                                                            SIDGruppoSupportoTmp = .GetGuid(i)
                                                            i += 1
                                                            Try
                                                                ' When the assigned-operator column cannot be read
                                                                ' as binary, for example when it is NULL, Nothing is
                                                                ' used and the group-membership check below gets no
                                                                ' matching row.
                                                                SIDOperatoreAssegnatoTmp = .GetValue(i)
                                                            Catch exc As System.Exception
                                                                SIDOperatoreAssegnatoTmp = Nothing
                                                            End Try

                                                            i += 1
                                                            ' The three counters must be non-NULL integers,
                                                            ' because GetInt32 throws otherwise.
                                                            UltimoProgressivoModificaTmp = .GetInt32(i)
                                                            i += 1
                                                            UltimoProgressivoLogStatoEAssegnazioniTmp = .GetInt32(i)
                                                            i += 1
                                                            UltimoProgressivoLavTmp = .GetInt32(i)
                                                            i += 1
                                                            Try
                                                                ' When no first-work operator can be read, an empty
                                                                ' binary from "0x" is used. It becomes the "old
                                                                ' value" in the first-work-operator change log.
                                                                SIDOperatorePrimaLavTmp = .GetValue(i)
                                                            Catch exc As System.Exception

                                                                SIDOperatorePrimaLavTmp = StringToBinary("0x")
                                                            End Try
                                                            i += 1
                                                            Try
                                                                Stringa1 = (.GetString(i)).Trim
                                                            Catch exc As System.Exception
                                                                ' When the first-work operator name cannot be read,
                                                                ' this placeholder is used instead.
                                                                Stringa1 = "---\---"
                                                            End Try

                                                            i += 1
                                                            Try
                                                                ' DATA_DUMMY stands for "no date" here. Later logic
                                                                ' tests the first-work date against it to decide
                                                                ' whether this is the ticket's first start.
                                                                DataPrimaLavTmp = .GetDateTime(i)
                                                            Catch exc As System.Exception
                                                                DataPrimaLavTmp = DATA_DUMMY
                                                            End Try
                                                            i += 1
                                                            Try
                                                                ' A current work date of DATA_DUMMY means the ticket
                                                                ' is not in work at the moment. This drives the
                                                                ' start/stop rule and the log values below.
                                                                DataLavCorrTmp = .GetDateTime(i)
                                                            Catch exc As System.Exception
                                                                DataLavCorrTmp = DATA_DUMMY
                                                            End Try
                                                            i += 1
                                                            ' Supplier and contract have no fallback: a NULL
                                                            ' makes GetGuid throw into the outer catch. "None"
                                                            ' must therefore be stored as GUID_NULLO, which the
                                                            ' checks below treat as no supplier or no contract.
                                                            SIDFornitoreSupportoTmp = .GetGuid(i)
                                                            i += 1
                                                            SIDContrattoTmp = .GetGuid(i)
                                                            i += 1
                                                            Try
                                                                ' A NULL suspension key is read as GUID_NULLO.
                                                                SIDSospensioneTmp = .GetGuid(i)
                                                            Catch exc As System.Exception
                                                                SIDSospensioneTmp = GUID_NULLO
                                                            End Try
                                                            i += 1
                                                            ' FNTicketStatus must return a tinyint for GetByte.
                                                            ' The byte is then converted to the StatusChiamata
                                                            ' enum.
                                                            StatusChiamata = .GetByte(i)
                                                        End If
                                                    End With
                                                    ' Closed before the checks, which work only on the
                                                    ' values already copied out.
                                                    RdrT.Close()
                                                    RdrT = Nothing

                                                    ' Equality holds only when a ticket row matched
                                                    ' every filter of the query.
                                                    If appoggioSqlGuid = SIDOrganizzazione Then


                                                        ' The ticket's last modification must be strictly
                                                        ' earlier than the current time. A row stamped at or
                                                        ' after DataOdierna is rejected with -127.
                                                        If DataModificaTmp < DataOdierna Then


                                                            ' Only open, assigned statuses are accepted: with or
                                                            ' without approval, in work or not. Any other status
                                                            ' gives -363.
                                                            If StatusChiamata = StatusChiamata.APERTA_ASSEGNATA Or
                                                                 StatusChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or
                                                                 StatusChiamata = StatusChiamata.APERTA_APPROVATA_ASSEGNATA Or
                                                                 StatusChiamata = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE Or
                                                                 StatusChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Or
                                                                 StatusChiamata = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE Then

                                                                'SwAvviaLavorazione = Si and DataLavorazioneCorrente = DATA_DUMMY 
                                                                '(DataLavorazioneCorrente <> DATA_DUMMY vuol dire che la chiamata
                                                                'è già stata avviata in lavorazione e non va più correttamente considerata 
                                                                '"In lavorazione in questo momento")

                                                                'SwAvviaLavorazione = No and DataLavorazioneCorrente <> DATA_DUMMY


                                                                If (SwAvviaLavorazione = True And DataLavCorrTmp = DATA_DUMMY) Or
                                                                                (SwAvviaLavorazione = False And DataLavCorrTmp <> DATA_DUMMY) Then


                                                                    ' The assigned operator must still belong to the
                                                                    ' ticket's support group, identified by both group
                                                                    ' types and the group. If the operator does not, the
                                                                    ' result is -89.
                                                                    appoggioSqlGuid = GUID_NULLO
                                                                    ' Membership lookup on the group keys read from the
                                                                    ' ticket and on the assigned operator's SID.
                                                                    StringaSQL = "select SIDOrganizzazione"
                                                                    StringaSQL = StringaSQL & " from GruppiSupportoOperatori"
                                                                    StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1Tmp.ToString & "'"
                                                                    StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2Tmp.ToString & "'"
                                                                    ' The group keys come from the ticket row, not from
                                                                    ' the caller, so the check follows the ticket's
                                                                    ' current assignment.
                                                                    StringaSQL = StringaSQL & "   and SIDGruppoSupporto = '" & SIDGruppoSupportoTmp.ToString & "'"
                                                                    ' The operator SID is written as a binary literal.
                                                                    ' When the assigned-operator column could not be
                                                                    ' read, SIDOperatoreAssegnatoTmp is Nothing at this
                                                                    ' point.
                                                                    StringaSQL = StringaSQL & "   and SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreAssegnatoTmp)
                                                                    ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                    ComT.Transaction = Tran
                                                                    ' A failure to run the query gives MENO_UNO, while a
                                                                    ' missing membership row gives -89.
                                                                    RitornoComando = 7

                                                                    Try
                                                                        RdrT = ComT.ExecuteReader()
                                                                    Catch exc As System.Exception
                                                                        Errore = True

                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                        Call MyPipe.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If Not Errore Then
                                                                        With RdrT
                                                                            ' Any matching row is enough; only its first column
                                                                            ' is read.
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                appoggioSqlGuid = .GetGuid(0)
                                                                            End If
                                                                        End With
                                                                        RdrT.Close()
                                                                        RdrT = Nothing
                                                                        ' Fails when no membership row exists, including
                                                                        ' when the assigned-operator SID could not be read.
                                                                        If appoggioSqlGuid = SIDOrganizzazione Then


                                                                            ' The ticket's supplier must exist for this
                                                                            ' organization. The check is skipped when the ticket
                                                                            ' has no supplier (GUID_NULLO). A failed check gives
                                                                            ' -339.
                                                                            appoggioSqlGuid = GUID_NULLO
                                                                            ' Runs even when the ticket has no supplier. In that
                                                                            ' case the lookup uses GUID_NULLO, and its result is
                                                                            ' overridden by the Or below.
                                                                            StringaSQL = "select SIDOrganizzazione"
                                                                            StringaSQL = StringaSQL & " from Fornitori"
                                                                            StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                            StringaSQL = StringaSQL & "   and SIDFornitore = '" & SIDFornitoreSupportoTmp.ToString & "'"

                                                                            ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                            ComT.Transaction = Tran
                                                                            ' A failure to run the query gives MENO_UNO, not
                                                                            ' -339.
                                                                            RitornoComando = 8

                                                                            Try
                                                                                RdrT = ComT.ExecuteReader()
                                                                            Catch exc As System.Exception
                                                                                Errore = True

                                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                Call MyPipe.Send(StringaErrore.ToString)
                                                                            End Try

                                                                            If Not Errore Then

                                                                                With RdrT
                                                                                    If .HasRows Then
                                                                                        .Read()
                                                                                        appoggioSqlGuid = .GetGuid(0)
                                                                                    End If
                                                                                End With
                                                                                RdrT.Close()
                                                                                RdrT = Nothing

                                                                                ' The GUID_NULLO alternative lets tickets without a
                                                                                ' supplier pass even though the lookup found no row.
                                                                                If appoggioSqlGuid = SIDOrganizzazione _
                                                                                Or SIDFornitoreSupportoTmp = GUID_NULLO Then

                                                                                    ' The contract row also supplies
                                                                                    ' ConsentiLavorazioneChiamateMultipla. With no
                                                                                    ' contract row, SwConsenti stays False.
                                                                                    appoggioSqlGuid = GUID_NULLO
                                                                                    ' One query checks that the contract exists and also
                                                                                    ' reads its concurrent-work flag.
                                                                                    StringaSQL = "select SIDOrganizzazione, ConsentiLavorazioneChiamateMultipla"
                                                                                    StringaSQL = StringaSQL & " from Contratti"
                                                                                    StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                    StringaSQL = StringaSQL & "   and SIDContratto = '" & SIDContrattoTmp.ToString & "'"

                                                                                    ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                    ComT.Transaction = Tran
                                                                                    ' A failure to run the query gives MENO_UNO, not
                                                                                    ' -48.
                                                                                    RitornoComando = 9

                                                                                    Try
                                                                                        RdrT = ComT.ExecuteReader()
                                                                                    Catch exc As System.Exception
                                                                                        Errore = True


                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                        Call MyPipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Not Errore Then
                                                                                        With RdrT
                                                                                            If .HasRows Then
                                                                                                Dim i As Integer
                                                                                                .Read()
                                                                                                i = 0
                                                                                                appoggioSqlGuid = .GetGuid(i)
                                                                                                i += 1
                                                                                                ' A NULL ConsentiLavorazioneChiamateMultipla makes
                                                                                                ' GetBoolean throw into the outer catch.
                                                                                                SwConsenti = .GetBoolean(i)
                                                                                            End If
                                                                                        End With
                                                                                        RdrT.Close()
                                                                                        ' Closed before the ownership and server checks,
                                                                                        ' which use values already read.
                                                                                        RdrT = Nothing
                                                                                        ' As with the supplier, a ticket without a contract
                                                                                        ' passes. A contract that is set but not found gives
                                                                                        ' -48.
                                                                                        If appoggioSqlGuid = SIDOrganizzazione _
                                                                                        Or SIDContrattoTmp = GUID_NULLO Then

                                                                                            ' SwTicketPerTicketServer starts True and is not
                                                                                            ' changed in this procedure. So the caller's login
                                                                                            ' SID must equal the ticket's assigned operator,
                                                                                            ' compared as strings. A mismatch gives -88.
                                                                                            If Not SwTicketPerTicketServer _
                                                                                              Or (SwTicketPerTicketServer _
                                                                                              And BinaryToString(SIDOperatoreAssegnatoTmp) = BinaryToString(IDOperatoreCorrenteSQL)) Then


                                                                                                ' Start and stop are only allowed on the server
                                                                                                ' configured as TicketServerLavorazione for the
                                                                                                ' organization. Otherwise the result is -302.
                                                                                                If (SIDTicketServerLavorazioneChiamate.Trim.ToUpper = IDServerLocaleSQL.Trim.ToUpper) Then


                                                                                                    ' Four cases, traced: contract set and flag True
                                                                                                    ' gives True; contract set and flag False gives
                                                                                                    ' False, whatever the organization flag says; no
                                                                                                    ' contract and organization flag True gives True; no
                                                                                                    ' contract and organization flag False gives False.
                                                                                                    If SIDContrattoTmp <> GUID_NULLO And SwConsenti Then
                                                                                                        SwStatoV2 = True
                                                                                                    Else
                                                                                                        ' Whether an operator may keep several tickets in
                                                                                                        ' work at once depends on the ticket. With a
                                                                                                        ' contract, the contract's
                                                                                                        ' ConsentiLavorazioneChiamateMultipla flag decides.
                                                                                                        ' Without a contract, the organization-level flag
                                                                                                        ' read earlier into SwConsentiS decides.
                                                                                                        If SIDContrattoTmp = GUID_NULLO And SwConsentiS Then : SwStatoV2 = True
                                                                                                        Else : SwStatoV2 = False
                                                                                                        End If
                                                                                                    End If

                                                                                                    ' Ritorno2 is reset to 2 so that, when the stop-all
                                                                                                    ' helper is not called (a stop request, or
                                                                                                    ' concurrent work is allowed), the check below lets
                                                                                                    ' the update go ahead.
                                                                                                    Ritorno2 = 2

                                                                                                    ' A stop request never calls the helper, whatever
                                                                                                    ' SwStatoV2 is.
                                                                                                    If SwAvviaLavorazione = True And SwStatoV2 = False Then
                                                                                                        ' The helper runs in the same transaction. Its
                                                                                                        ' changes are committed together with this start, or
                                                                                                        ' undone by any later rollback here.
                                                                                                        StringaErrore = ""
                                                                                                        ' This runs only when starting work and concurrent
                                                                                                        ' work is not allowed. The helper is expected to
                                                                                                        ' stop every other ticket the assigned operator has
                                                                                                        ' in work and to return 2. Any other value is passed
                                                                                                        ' back as Ritorno after a rollback. StringaErrore is
                                                                                                        ' cleared first so that only the helper's own
                                                                                                        ' message comes back.
                                                                                                        Ritorno2 = Tran_TutteLeMieChiamateInLavorazioneArrestaLavorazione(CnT, _
                                                                                                        Tran, CType(SIDOrganizzazione, Guid), SwAttivaLogChiamate, DataOdierna, BinaryToSQLString(SIDOperatoreAssegnatoTmp), CType(SIDTipoChiamata, Guid),
                                                                                                            CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer), StringaErrore)
                                                                                                    End If

                                                                                                    ' On a stop, or when concurrent work is allowed,
                                                                                                    ' Ritorno2 is still the 2 set just above.
                                                                                                    If Ritorno2 = 2 Then


                                                                                                        If SwAvviaLavorazione = True Then
                                                                                                            ' On a start, the work-period counter goes up by one
                                                                                                            ' and the new period takes that number. On a stop,
                                                                                                            ' the counter stays the same, so the stop closes the
                                                                                                            ' period that the last start opened. For example,
                                                                                                            ' with last value 3, a start writes 4 and inserts
                                                                                                            ' period 4; the following stop sets the end date on
                                                                                                            ' period 4.
                                                                                                            UltimoProgressivoLavTmp = UltimoProgressivoLavTmp + 1
                                                                                                        End If
                                                                                                        If SwAttivaLogChiamate = True Then
                                                                                                            ' The change-log counter moves only when logging is
                                                                                                            ' active. The new value is used both as the ticket's
                                                                                                            ' UltimoProgressivoModifica and as the
                                                                                                            ' ProgressivoModifica of the log header and its
                                                                                                            ' field-change rows.
                                                                                                            UltimoProgressivoModificaTmp += 1
                                                                                                        End If


                                                                                                        ' The SET clause is assembled piece by piece. Every
                                                                                                        ' optional assignment ends with a comma, so
                                                                                                        ' UltimoProgressivoModifica must stay last and carry
                                                                                                        ' none.
                                                                                                        StringaSQL = "update StoricoChiamate"
                                                                                                        ' The text returned by TimeToSQLString for
                                                                                                        ' DataOdierna is pasted in as the new modification
                                                                                                        ' date.
                                                                                                        StringaSQL = StringaSQL & " set DataModifica = " & TimeToSQLString(DataOdierna) & ","
                                                                                                        ' The modifier is the caller. After the ownership
                                                                                                        ' check, the caller's SID and the assigned
                                                                                                        ' operator's SID compare equal as strings.
                                                                                                        StringaSQL = StringaSQL & "   SIDOperatoreModifica = " & BinaryToSQLString(IDOperatoreCorrenteSQL) & ","

                                                                                                        ' The first-work date and operator are set only
                                                                                                        ' while the ticket has none, so the first start is
                                                                                                        ' kept for good.
                                                                                                        If DataPrimaLavTmp = DATA_DUMMY Then
                                                                                                            StringaSQL = StringaSQL & "   DataPrimaLavorazione = " & TimeToSQLString(DataOdierna) & ","
                                                                                                            ' This also applies on a stop if the ticket still
                                                                                                            ' has no first-work date, in which case the stop
                                                                                                            ' records itself as the first work.
                                                                                                            StringaSQL = StringaSQL & "   SIDOperatorePrimaLavorazione = " & BinaryToSQLString(IDOperatoreCorrenteSQL) & ","
                                                                                                        End If

                                                                                                        ' Only the current-work date differs between start
                                                                                                        ' and stop. Everything else in this update is the
                                                                                                        ' same.
                                                                                                        If SwAvviaLavorazione = True Then
                                                                                                            StringaSQL = StringaSQL & "   DataLavorazioneCorrente = " & TimeToSQLString(DataOdierna) & ","
                                                                                                        Else
                                                                                                            ' A stop clears the current work date to NULL. The
                                                                                                            ' next read then falls back to DATA_DUMMY, and that
                                                                                                            ' is what allows the following start.
                                                                                                            StringaSQL = StringaSQL & "   DataLavorazioneCorrente = null,"
                                                                                                        End If

                                                                                                        ' The Integer is joined as its digits. On a start it
                                                                                                        ' is the raised value, and on a stop it is the value
                                                                                                        ' read.
                                                                                                        StringaSQL = StringaSQL & "   UltimoProgressivoLavorazione = " & UltimoProgressivoLavTmp & ","
                                                                                                        ' With logging off, the counter is written back
                                                                                                        ' unchanged.
                                                                                                        StringaSQL = StringaSQL & "   UltimoProgressivoModifica = " & UltimoProgressivoModificaTmp.ToString

                                                                                                        ' The update selects the ticket by key only. The
                                                                                                        ' open and assigned filters were already checked
                                                                                                        ' when the row was read in this transaction.
                                                                                                        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                        StringaSQL = StringaSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                        StringaSQL = StringaSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                        StringaSQL = StringaSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                        ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                                        ComT.Transaction = Tran
                                                                                                        ' A failure here gives MENO_UNO. Nothing written
                                                                                                        ' before it in this call survives the rollback,
                                                                                                        ' including any stops made by the helper.
                                                                                                        RitornoComando = 10

                                                                                                        Try
                                                                                                            ComT.ExecuteNonQuery()
                                                                                                        Catch exc As System.Exception
                                                                                                            Errore = True

                                                                                                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                                            Call MyPipe.Send(StringaErrore.ToString)
                                                                                                        End Try
                                                                                                        If Not Errore Then
                                                                                                            ' Step 11 either inserts a new period or closes the
                                                                                                            ' current one, depending on the request.
                                                                                                            If SwAvviaLavorazione = True Then

                                                                                                                ' The new period has only a start date and an
                                                                                                                ' operator. Its end date is left for the stop that
                                                                                                                ' closes it.
                                                                                                                StringaSQL = "insert into StoricoChiamatePeriodiLavorazione"
                                                                                                                StringaSQL = StringaSQL & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, " & _
                                                                                                                " ProgressivoLavorazione,"
                                                                                                                StringaSQL = StringaSQL & " DataInizioLavorazione, SIDOperatoreLavorazione)"
                                                                                                                StringaSQL = StringaSQL & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                StringaSQL = StringaSQL & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                StringaSQL = StringaSQL & AnnoRiferimento.ToString & ","
                                                                                                                StringaSQL = StringaSQL & NumeroChiamata.ToString & ","
                                                                                                                ' The period number equals the counter just written
                                                                                                                ' to the ticket, so the ticket's
                                                                                                                ' UltimoProgressivoLavorazione always names the
                                                                                                                ' latest period.
                                                                                                                StringaSQL = StringaSQL & UltimoProgressivoLavTmp & ","
                                                                                                                StringaSQL = StringaSQL & TimeToSQLString(DataOdierna) & ","
                                                                                                                ' The period's operator is the caller.
                                                                                                                StringaSQL = StringaSQL & BinaryToSQLString(IDOperatoreCorrenteSQL) & ")"


                                                                                                            Else


                                                                                                                ' A stop fills only the end date of the period whose
                                                                                                                ' number matches the unchanged counter.
                                                                                                                StringaSQL = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                StringaSQL = StringaSQL & " set DataFineLavorazione = " & TimeToSQLString(DataOdierna)
                                                                                                                StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                StringaSQL = StringaSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                StringaSQL = StringaSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                StringaSQL = StringaSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                ' If no period row has this number, the update
                                                                                                                ' affects no rows and raises no error, so the stop
                                                                                                                ' still goes on.
                                                                                                                StringaSQL = StringaSQL & "   and ProgressivoLavorazione = " & UltimoProgressivoLavTmp

                                                                                                            End If
                                                                                                            ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                                            ComT.Transaction = Tran
                                                                                                            ' One step number covers both the period insert and
                                                                                                            ' the period update.
                                                                                                            RitornoComando = 11
                                                                                                            Try
                                                                                                                ComT.ExecuteNonQuery()
                                                                                                            Catch exc As System.Exception
                                                                                                                Errore = True

                                                                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                                                Call MyPipe.Send(StringaErrore.ToString)
                                                                                                            End Try

                                                                                                            ' A failure in either period write rolls back with
                                                                                                            ' MENO_UNO.
                                                                                                            If Not Errore Then

                                                                                                                ' A work-info row is written only when the text is
                                                                                                                ' not blank. The free text is the only value passed
                                                                                                                ' as a command parameter; the other values are built
                                                                                                                ' into the SQL text.
                                                                                                                If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then

                                                                                                                    ' The work-info row is tied to the same ticket key
                                                                                                                    ' and carries the same timestamp as the ticket
                                                                                                                    ' update.
                                                                                                                    StringaSQL = "insert into StoricoChiamateWorkLog"
                                                                                                                    StringaSQL = StringaSQL & " (SIDOrganizzazione,"
                                                                                                                    StringaSQL = StringaSQL & " SIDTipoChiamata,"
                                                                                                                    StringaSQL = StringaSQL & " AnnoRiferimento,"
                                                                                                                    StringaSQL = StringaSQL & " NumeroChiamata,"

                                                                                                                    StringaSQL = StringaSQL & " DataCreazione,"
                                                                                                                    StringaSQL = StringaSQL & " SIDUnico,"
                                                                                                                    StringaSQL = StringaSQL & " TestoWorkInfo,"
                                                                                                                    StringaSQL = StringaSQL & " SwPublic,"
                                                                                                                    ' The creating operator is the caller, whose SID is
                                                                                                                    ' pasted in as text by BinaryToSQLString.
                                                                                                                    StringaSQL = StringaSQL & " SIDOperatoreCreazione)"
                                                                                                                    StringaSQL = StringaSQL & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                    StringaSQL = StringaSQL & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                    StringaSQL = StringaSQL & AnnoRiferimento.ToString & ","
                                                                                                                    StringaSQL = StringaSQL & NumeroChiamata.ToString & ","
                                                                                                                    ' The creation date is DataOdierna, matching the
                                                                                                                    ' ticket's new DataModifica.
                                                                                                                    StringaSQL = StringaSQL & TimeToSQLString(DataOdierna) & ","
                                                                                                                    ' Each work-info row gets a new unique id created
                                                                                                                    ' here.
                                                                                                                    StringaSQL = StringaSQL & "'" & System.Guid.NewGuid.ToString & "',"
                                                                                                                    ' Placeholder for the free text, bound by name when
                                                                                                                    ' the command is built below.
                                                                                                                    StringaSQL = StringaSQL & "@TestoWorkInfo,"
                                                                                                                    ' SwPublic is written as its byte value.
                                                                                                                    StringaSQL = StringaSQL & SwPublic.ToSqlByte.ToString & ","
                                                                                                                    ' The SwPublic value above comes from ToSqlByte:
                                                                                                                    ' True gives 1, False gives 0, and a NULL input
                                                                                                                    ' gives the text Null, which SQL reads as the NULL
                                                                                                                    ' keyword.
                                                                                                                    StringaSQL = StringaSQL & BinaryToSQLString(IDOperatoreCorrenteSQL) & ")"

                                                                                                                    ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                                                    ComT.Transaction = Tran
                                                                                                                    ' A size of -1 maps to nvarchar(max), matching the
                                                                                                                    ' unlimited SqlFacet on the input, so long text
                                                                                                                    ' reaches the table whole.
                                                                                                                    ComT.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString
                                                                                                                    ' A failure here gives MENO_UNO through the rollback
                                                                                                                    ' in the Else of the next check.
                                                                                                                    RitornoComando = 12

                                                                                                                    Try
                                                                                                                        ComT.ExecuteNonQuery()
                                                                                                                    Catch exc As System.Exception
                                                                                                                        Errore = True

                                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                                                        Call MyPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try

                                                                                                                End If

                                                                                                                ' Reached with Errore False either when the
                                                                                                                ' work-info row was written or when there was no
                                                                                                                ' text to write.
                                                                                                                If Not Errore Then

                                                                                                                    ' With logging off, no log rows are written and the
                                                                                                                    ' log-server check is skipped, so the call goes
                                                                                                                    ' straight to the mails.
                                                                                                                    If SwAttivaLogChiamate = True Then

                                                                                                                        ' Log rows may only be written on the organization's
                                                                                                                        ' TicketServerModifica. On any other server the call
                                                                                                                        ' fails with -94. The StoricoChiamate update already
                                                                                                                        ' executed is then undone by the rollback at the
                                                                                                                        ' Errore check below.
                                                                                                                        If SIDTicketServerModificaChiamate.Trim.ToUpper = IDServerLocaleSQL.Trim.ToUpper Then
                                                                                                                            ' The status is read again inside the same
                                                                                                                            ' transaction so that it reflects the update just
                                                                                                                            ' made. It is compared with the status read before
                                                                                                                            ' the update.
                                                                                                                            StatusChiamata2 = Tran_LeggiStatoChiamata(CnT, Tran, CType(SIDOrganizzazione, Guid), CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer))
                                                                                                                            ' A status-log row is written only when the status
                                                                                                                            ' function now returns a value different from the
                                                                                                                            ' one read before the update. The ticket's log
                                                                                                                            ' counter is raised by one to match the new row.
                                                                                                                            If StatusChiamata <> StatusChiamata2 Then
                                                                                                                                ' The counter update and the status-log insert that
                                                                                                                                ' follows form a pair. Both run only when the status
                                                                                                                                ' changed.
                                                                                                                                StringaSQL = "update StoricoChiamate"
                                                                                                                                ' The same value,
                                                                                                                                ' UltimoProgressivoLogStatoEAssegnazioniTmp + 1, is
                                                                                                                                ' used again as Progressivo in the insert below. The
                                                                                                                                ' counter on the ticket and the last log row must
                                                                                                                                ' stay equal. For example, a last value of 7 writes
                                                                                                                                ' 8 in both places.
                                                                                                                                StringaSQL = StringaSQL & " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioniTmp + 1).ToString
                                                                                                                                ' Same ticket key as the main update, so the counter
                                                                                                                                ' lands on the same row.
                                                                                                                                StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                StringaSQL = StringaSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                StringaSQL = StringaSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                StringaSQL = StringaSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                                                                ComT.Transaction = Tran
                                                                                                                                ' A failure here skips the log insert. The Else
                                                                                                                                ' below sets MENO_UNO and the rollback happens
                                                                                                                                ' later.
                                                                                                                                RitornoComando = 13

                                                                                                                                Try
                                                                                                                                    ComT.ExecuteNonQuery()
                                                                                                                                Catch exc As System.Exception
                                                                                                                                    Errore = True

                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                                                                    Call MyPipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                                If Not Errore Then
                                                                                                                                    ' One status-log row per status change, numbered to
                                                                                                                                    ' match the counter just written.
                                                                                                                                    StringaSQL = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                    StringaSQL = StringaSQL & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                    ' The group keys written are the ones read before
                                                                                                                                    ' the update. This procedure does not change them.
                                                                                                                                    StringaSQL = StringaSQL & "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                                                    StringaSQL = StringaSQL & "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                    StringaSQL = StringaSQL & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                    StringaSQL = StringaSQL & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                    StringaSQL = StringaSQL & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                    StringaSQL = StringaSQL & AnnoRiferimento.ToString & ","
                                                                                                                                    StringaSQL = StringaSQL & NumeroChiamata.ToString & ","

                                                                                                                                    ' Progressivo must match the counter value set on
                                                                                                                                    ' the ticket just above.
                                                                                                                                    StringaSQL = StringaSQL & (UltimoProgressivoLogStatoEAssegnazioniTmp + 1).ToString & ","
                                                                                                                                    ' The status stored in the log row is computed by
                                                                                                                                    ' the database at insert time, from the ticket as
                                                                                                                                    ' updated in this transaction.
                                                                                                                                    StringaSQL = StringaSQL & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                    StringaSQL = StringaSQL & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                    StringaSQL = StringaSQL & AnnoRiferimento.ToString & ","
                                                                                                                                    StringaSQL = StringaSQL & NumeroChiamata.ToString & "),"

                                                                                                                                    StringaSQL = StringaSQL & "'" & SIDTipoGruppoSupporto1Tmp.ToString & "',"
                                                                                                                                    StringaSQL = StringaSQL & "'" & SIDTipoGruppoSupporto2Tmp.ToString & "',"
                                                                                                                                    StringaSQL = StringaSQL & "'" & SIDGruppoSupportoTmp.ToString & "',"
                                                                                                                                    ' The assigned operator written is the one read from
                                                                                                                                    ' the ticket. A start or stop does not reassign the
                                                                                                                                    ' ticket.
                                                                                                                                    StringaSQL = StringaSQL & BinaryToSQLString(SIDOperatoreAssegnatoTmp) & ","
                                                                                                                                    ' DataOdierna again, so the log row lines up in time
                                                                                                                                    ' with the ticket change.
                                                                                                                                    StringaSQL = StringaSQL & TimeToSQLString(DataOdierna) & ","
                                                                                                                                    ' The operator recorded as making the change is the
                                                                                                                                    ' caller.
                                                                                                                                    StringaSQL = StringaSQL & BinaryToSQLString(IDOperatoreCorrenteSQL) & ")"
                                                                                                                                    ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                                                                    ComT.Transaction = Tran
                                                                                                                                    ' A failure here sets MENO_UNO inside the handler,
                                                                                                                                    ' and the rollback follows at the mail check.
                                                                                                                                    RitornoComando = 14
                                                                                                                                    Try
                                                                                                                                        ComT.ExecuteNonQuery()
                                                                                                                                    Catch exc As System.Exception
                                                                                                                                        Errore = True
                                                                                                                                        ' Ritorno is set here so that a failed insert
                                                                                                                                        ' reports MENO_UNO. The rollback happens at the
                                                                                                                                        ' Errore check further down.
                                                                                                                                        Ritorno = MENO_UNO
                                                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                                                                        Call MyPipe.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                Else
                                                                                                                                    ' This branch is reached only when the counter
                                                                                                                                    ' update failed. The error has already been
                                                                                                                                    ' reported.
                                                                                                                                    Ritorno = MENO_UNO
                                                                                                                                End If

                                                                                                                            End If

                                                                                                                            ' The header row is written even when the status did
                                                                                                                            ' not change, because the current-work-date detail
                                                                                                                            ' below always needs a header.
                                                                                                                            If Not Errore Then

                                                                                                                                ' One header row is written per call. The
                                                                                                                                ' field-change rows below reuse
                                                                                                                                ' UltimoProgressivoModificaTmp, so the header and
                                                                                                                                ' its details share one change number.
                                                                                                                                StringaSQL = "insert into StoricoChiamateLogModifiche"
                                                                                                                                ' Header key: ticket key plus ProgressivoModifica.
                                                                                                                                ' The detail rows reuse the same number.
                                                                                                                                StringaSQL = StringaSQL & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                StringaSQL = StringaSQL & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                StringaSQL = StringaSQL & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                StringaSQL = StringaSQL & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                StringaSQL = StringaSQL & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                                ' The change number raised earlier when logging is
                                                                                                                                ' on. For example, a last value of 12 gives 13 here
                                                                                                                                ' and in every detail row of this call.
                                                                                                                                StringaSQL = StringaSQL & UltimoProgressivoModificaTmp.ToString & ","
                                                                                                                                StringaSQL = StringaSQL & TimeToSQLString(DataOdierna) & ","
                                                                                                                                StringaSQL = StringaSQL & BinaryToSQLString(IDOperatoreCorrenteSQL) & ")"
                                                                                                                                ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                                                                ComT.Transaction = Tran
                                                                                                                                ' A failure here sets MENO_UNO. The rollback undoes
                                                                                                                                ' the ticket update and the status-log rows too.
                                                                                                                                RitornoComando = 15
                                                                                                                                Try
                                                                                                                                    ComT.ExecuteNonQuery()
                                                                                                                                Catch exc As System.Exception
                                                                                                                                    Errore = True
                                                                                                                                    Ritorno = MENO_UNO
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                                                                    Call MyPipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If
                                                                                                                            If Not Errore AndAlso StatusChiamata <> StatusChiamata2 Then
                                                                                                                                ' The status-change detail is logged only when the
                                                                                                                                ' status actually changed. The old and new statuses
                                                                                                                                ' are written as their byte values.
                                                                                                                                StringaSQL = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione,
                                                                                                                                    SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,
                                                                                                                                    UltimoProgressivoModificaTmp, CodiceCampoModificatoInChiamata.CampoStatusChiamata,
                                                                                                                                    CByte(StatusChiamata).ToString, CByte(StatusChiamata2).ToString)
                                                                                                                                ' The helper returns the SQL text of the detail
                                                                                                                                ' insert, which runs as given in the same
                                                                                                                                ' transaction under the header's change number.
                                                                                                                                ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                                                                ComT.Transaction = Tran
                                                                                                                                ' A failure sets MENO_UNO, and the rollback at the
                                                                                                                                ' mail check undoes everything.
                                                                                                                                RitornoComando = 16
                                                                                                                                Try
                                                                                                                                    ComT.ExecuteNonQuery()
                                                                                                                                Catch exc As System.Exception
                                                                                                                                    Errore = True
                                                                                                                                    Ritorno = MENO_UNO
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                                                                    Call MyPipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                            ' The first-work date and operator are logged only
                                                                                                                            ' in the call that set them, that is, when no
                                                                                                                            ' first-work date existed before.
                                                                                                                            If Not Errore AndAlso DataPrimaLavTmp = DATA_DUMMY Then
                                                                                                                                ' First-work-date detail: old value DATA_DUMMY,
                                                                                                                                ' because there was none, and new value DataOdierna.
                                                                                                                                StringaSQL = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer),
                                                                                                                                    UltimoProgressivoModificaTmp, CodiceCampoModificatoInChiamata.CampoDataPrimaLavorazione,
                                                                                                                                    DATA_DUMMY, DataOdierna)
                                                                                                                                ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                                                                ComT.Transaction = Tran
                                                                                                                                ' A failure sets MENO_UNO, and the
                                                                                                                                ' first-work-operator detail is then skipped.
                                                                                                                                RitornoComando = 17
                                                                                                                                Try
                                                                                                                                    ComT.ExecuteNonQuery()
                                                                                                                                Catch exc As System.Exception
                                                                                                                                    Errore = True
                                                                                                                                    Ritorno = MENO_UNO
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                                                                    Call MyPipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If
                                                                                                                            If Not Errore AndAlso DataPrimaLavTmp = DATA_DUMMY Then
                                                                                                                                ' The old value logged is the first-work operator as
                                                                                                                                ' read. When that could not be read, it is the empty
                                                                                                                                ' binary set earlier.
                                                                                                                                StringaSQL = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer),
                                                                                                                                    UltimoProgressivoModificaTmp, CodiceCampoModificatoInChiamata.CampoSIDOperatorePrimaLavorazione,
                                                                                                                                    SIDOperatorePrimaLavTmp, IDOperatoreCorrenteSQL)
                                                                                                                                ' First-work-operator detail: old value as read, and
                                                                                                                                ' new value the caller's SID.
                                                                                                                                ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                                                                ComT.Transaction = Tran
                                                                                                                                ' A failure sets MENO_UNO, and the current-work-date
                                                                                                                                ' detail is then skipped.
                                                                                                                                RitornoComando = 18
                                                                                                                                Try
                                                                                                                                    ComT.ExecuteNonQuery()
                                                                                                                                Catch exc As System.Exception
                                                                                                                                    Errore = True
                                                                                                                                    Ritorno = MENO_UNO
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                                                                    Call MyPipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If
                                                                                                                            ' This detail is logged on every call that reaches
                                                                                                                            ' it, because every successful start or stop changes
                                                                                                                            ' the current work date.
                                                                                                                            If Not Errore Then
                                                                                                                                ' Start and stop differ only in the old and new
                                                                                                                                ' values passed to the helper.
                                                                                                                                If SwAvviaLavorazione = True Then
                                                                                                                                    ' The current-work-date change is logged from
                                                                                                                                    ' DATA_DUMMY to now on a start, and from the start
                                                                                                                                    ' time to DATA_DUMMY on a stop.
                                                                                                                                    StringaSQL = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer),
                                                                                                                                        UltimoProgressivoModificaTmp, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente,
                                                                                                                                        DATA_DUMMY, DataOdierna)
                                                                                                                                Else
                                                                                                                                    ' On a stop, the old value is the start time read
                                                                                                                                    ' from the ticket, and the new value is DATA_DUMMY,
                                                                                                                                    ' which stands for the NULL now stored.
                                                                                                                                    StringaSQL = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer),
                                                                                                                                        UltimoProgressivoModificaTmp, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente,
                                                                                                                                        DataLavCorrTmp, DATA_DUMMY)
                                                                                                                                End If
                                                                                                                                ComT = New SqlClient.SqlCommand(StringaSQL, CnT)
                                                                                                                                ComT.Transaction = Tran
                                                                                                                                ' A failure here sets MENO_UNO, and the whole call
                                                                                                                                ' is rolled back.
                                                                                                                                RitornoComando = 19
                                                                                                                                Try
                                                                                                                                    ComT.ExecuteNonQuery()
                                                                                                                                Catch exc As System.Exception
                                                                                                                                    Errore = True
                                                                                                                                    Ritorno = MENO_UNO
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

                                                                                                                                    Call MyPipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If

                                                                                                                        Else

                                                                                                                            ' Errore is set so that the mails and the commit are
                                                                                                                            ' skipped. Ritorno keeps -94 after the rollback
                                                                                                                            ' below.
                                                                                                                            Errore = True
                                                                                                                            Ritorno = -94

                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' Mails are sent inside the open transaction, on the
                                                                                                                    ' same connection, before the commit. A failed send
                                                                                                                    ' does not undo the work: Ritorno becomes 20 instead
                                                                                                                    ' of 2, but the commit at the end still runs.
                                                                                                                    If Not Errore Then
                                                                                                                        ' If building the mail object or sending a mail
                                                                                                                        ' throws, rather than returning False, the outer
                                                                                                                        ' catch rolls back all the work and returns
                                                                                                                        ' MENO_UNO.
                                                                                                                        OggMail = New OggettoMail(CnT, Tran, SIDOrganizzazione)

                                                                                                                        ' The mail type follows the request. The status
                                                                                                                        ' passed is the one read before the update, not the
                                                                                                                        ' recomputed one.
                                                                                                                        If SwAvviaLavorazione = True Then
                                                                                                                            ' The work-info text and the public flag go to the
                                                                                                                            ' mail even when the text was blank and no work-info
                                                                                                                            ' row was written.
                                                                                                                            If OggMail.InviaMessaggi_TicketAvviaLavorazione(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,
                                                                                                                                       StatusChiamata, TestoWorkinfo, SwPublic) Then
                                                                                                                                ' 2 means the work was saved and the mails were
                                                                                                                                ' sent.
                                                                                                                                Ritorno = 2
                                                                                                                            Else
                                                                                                                                ' 20 means the work was saved, but sending the mails
                                                                                                                                ' reported failure.
                                                                                                                                Ritorno = 20
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' Time spent in work equals now minus the start time
                                                                                                                            ' recorded on the ticket. For example, a start at
                                                                                                                            ' 09:15 and a stop at 11:45 give 2 hours 30 minutes.
                                                                                                                            ' A stop is only reached when DataLavCorrTmp is a
                                                                                                                            ' real date, not DATA_DUMMY.
                                                                                                                            IntervalloTempoInAtt = DataOdierna.Subtract(DataLavCorrTmp)
                                                                                                                            ' The stop mail also receives the elapsed time
                                                                                                                            ' computed just above.
                                                                                                                            If OggMail.InviaMessaggi_TicketArrestaLavorazione(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,
                                                                                                                                      StatusChiamata, IntervalloTempoInAtt, TestoWorkinfo, SwPublic) Then
                                                                                                                                ' Both mail outcomes lead to the same commit. Only
                                                                                                                                ' the returned code differs.
                                                                                                                                Ritorno = 2
                                                                                                                            Else
                                                                                                                                ' 20 reports that the stop was saved but the mails
                                                                                                                                ' reported failure.
                                                                                                                                Ritorno = 20
                                                                                                                            End If

                                                                                                                        End If
                                                                                                                        ' The commit is the only point where the work is
                                                                                                                        ' saved. Every other path rolls back.
                                                                                                                        Tran.Commit()

                                                                                                                    Else
                                                                                                                        ' Reached after a log step failed, with Ritorno
                                                                                                                        ' already MENO_UNO, or when the log-server check
                                                                                                                        ' failed, with Ritorno -94. The ticket update, the
                                                                                                                        ' work period and the work-info row are all undone.
                                                                                                                        Tran.Rollback()

                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' Reached when the work-info insert failed.
                                                                                                                    Tran.Rollback()
                                                                                                                    Ritorno = MENO_UNO

                                                                                                                End If
                                                                                                            Else
                                                                                                                ' Reached when the work-period insert or update
                                                                                                                ' failed. The ticket update is undone with it.
                                                                                                                Tran.Rollback()
                                                                                                                Ritorno = MENO_UNO

                                                                                                            End If
                                                                                                        Else
                                                                                                            ' Reached when the ticket update itself failed.
                                                                                                            Tran.Rollback()
                                                                                                            Ritorno = MENO_UNO

                                                                                                        End If
                                                                                                    Else
                                                                                                        ' Reached when the stop-all helper returned anything
                                                                                                        ' other than 2. Any changes it made are undone as
                                                                                                        ' well.
                                                                                                        Tran.Rollback()
                                                                                                        ' The stop-all helper's own result is returned to
                                                                                                        ' the caller.
                                                                                                        Ritorno = Ritorno2

                                                                                                    End If

                                                                                                Else
                                                                                                    ' -302: this instance is not the organization's
                                                                                                    ' TicketServerLavorazione.
                                                                                                    Tran.Rollback()
                                                                                                    Ritorno = -302

                                                                                                End If


                                                                                            Else
                                                                                                ' -88: the caller is not the ticket's assigned
                                                                                                ' operator.
                                                                                                Tran.Rollback()
                                                                                                Ritorno = -88

                                                                                            End If
                                                                                        Else
                                                                                            ' -48: the ticket names a contract that does not
                                                                                            ' exist for the organization.
                                                                                            Tran.Rollback()
                                                                                            Ritorno = -48

                                                                                        End If
                                                                                    Else
                                                                                        ' Reached when the contract query could not run.
                                                                                        Tran.Rollback()
                                                                                        Ritorno = MENO_UNO

                                                                                    End If
                                                                                Else
                                                                                    ' -339: the ticket names a supplier that does not
                                                                                    ' exist for the organization.
                                                                                    Tran.Rollback()
                                                                                    Ritorno = -339

                                                                                End If
                                                                            Else
                                                                                ' Reached when the supplier query could not run.
                                                                                Tran.Rollback()
                                                                                Ritorno = MENO_UNO

                                                                            End If

                                                                        Else
                                                                            ' -89: the assigned operator is no longer a member
                                                                            ' of the ticket's support group.
                                                                            Tran.Rollback()
                                                                            Ritorno = -89
                                                                        End If
                                                                    Else
                                                                        ' Reached when the membership query could not run.
                                                                        Tran.Rollback()
                                                                        Ritorno = MENO_UNO
                                                                    End If
                                                                Else
                                                                    ' Traced: a start with DataLavCorrTmp = DATA_DUMMY
                                                                    ' passes; a start with a real start date fails with
                                                                    ' -259; a stop with a real date passes; a stop with
                                                                    ' DATA_DUMMY fails with -260.
                                                                    Tran.Rollback()
                                                                    ' -259 means a start was asked for a ticket already
                                                                    ' in work; -260 means a stop was asked for a ticket
                                                                    ' not in work.
                                                                    If SwAvviaLavorazione = True Then
                                                                        Ritorno = -259
                                                                    Else
                                                                        Ritorno = -260
                                                                    End If

                                                                End If
                                                            Else
                                                                ' -363: the ticket status is none of the six open
                                                                ' and assigned statuses.
                                                                Tran.Rollback()
                                                                Ritorno = -363

                                                            End If
                                                        Else
                                                            ' -127: the ticket's DataModifica is not earlier
                                                            ' than DataOdierna.
                                                            Tran.Rollback()
                                                            Ritorno = -127

                                                        End If
                                                    Else
                                                        ' -126: no open, assigned ticket matched the key.
                                                        Tran.Rollback()
                                                        Ritorno = -126

                                                    End If
                                                Else
                                                    ' Reached when the ticket query could not run.
                                                    Tran.Rollback()
                                                    Ritorno = MENO_UNO

                                                End If

                                            Else
                                                ' -6: the organization is homed on a different
                                                ' instance.
                                                Tran.Rollback()
                                                Ritorno = -6


                                            End If
                                        Else
                                            ' -5: the organization was not found.
                                            Tran.Rollback()
                                            Ritorno = -5

                                        End If
                                    Else
                                        ' Reached when the organization query could not run.
                                        Tran.Rollback()
                                        Ritorno = MENO_UNO

                                    End If
                                Else
                                    ' -4: Configurazione is flagged as being updated, or it has no
                                    ' row.
                                    Tran.Rollback()
                                    Ritorno = -4

                                End If
                            Else
                                ' Reached when the Configurazione query could not run.
                                Tran.Rollback()
                                Ritorno = MENO_UNO

                            End If

                        Else
                            ' -3: the LX001 output did not match the value built from the current
                            ' year.
                            Tran.Rollback()
                            Ritorno = -3

                        End If

                    Else
                        ' Reached when LX001 itself raised an error.
                        Tran.Rollback()
                        Ritorno = MENO_UNO

                    End If

                Else
                    ' Reached when the LX001 command object could not be built.
                    Tran.Rollback()
                    Ritorno = MENO_UNO

                End If

            Else
                ' Reached when the first query, for server name and login SID, could not run.
                Tran.Rollback()
                Ritorno = MENO_UNO

            End If

        Catch exc As Exception
            ' "0000 - LP:" marks an error caught here, outside the step handlers, and is followed
            ' by the last step attempted. The transaction is rolled back only if it was begun.
            StringaErrore = "[" & TipoProc.ToString & " - 0000 - LP: " & Right("0000" & RitornoComando.ToString, 4) & "] - " & exc.Message

            ' For example, a NULL column read after step 6 gives "[SPChiamataMiaLavora - 0000 -
            ' LP: 0006] - " followed by the exception text.
            Call MyPipe.Send(StringaErrore.ToString)

            ' An open reader is closed first, because the rollback below cannot run on the
            ' connection while a reader is still open.
            If Not RdrT Is Nothing AndAlso Not RdrT.IsClosed Then RdrT.Close()
            ' Tran is Nothing when the exception came before BeginTransaction, for example from
            ' CnT.Open.
            If Tran IsNot Nothing Then
                Tran.Rollback()
            End If
            ' Every exception that reaches this catch reports MENO_UNO, whatever value Ritorno
            ' held before.
            Ritorno = MENO_UNO

        Finally
            ' Runs on every exit, including the rights-test return and the path after a commit,
            ' and releases the context connection.
            If Not CnT Is Nothing Then CnT.Dispose()
        End Try
    End Sub
End Class
