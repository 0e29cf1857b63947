' Approves one ticket from a CLR stored procedure. Every write waits behind a chain of checks on
' one context-connection transaction: the caller's SID and server name, the LX001 result, the
' Configurazione update flag, the organization row, the ticket row with its date and status, and
' the caller's support group authorization. Only then does it update StoricoChiamate, add an
' optional work note and, when the organization enables it, write state and change log rows. Each
' step records its number in DbgCurrentLineProcedure and sets SwTest on failure, and the nested
' Else branches turn that into a rollback and a return code. Mail goes out through OggettoMail on
' the same transaction before the commit.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Approves one ticket that is waiting for approval, all inside one transaction on the context
    ''' connection. Ritorno codes: 23 for a rights test, 2 when approved and mail sent, 20 when
    ''' approved but mail not sent, -1 when a step fails, -3 when the server check fails, -4 when
    ''' the database is under update, -5 for an unknown organization, -6 for the wrong home server,
    ''' -86 when the ticket is not found, -127 when DataModifica is not before now, -363 when the
    ''' ticket is not waiting for approval, -383 when the caller is not authorized, -94 when the
    ''' logging server does not match. Every negative code is returned after a rollback.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPChiamataMiaApprova( _
                                            <Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
                                            <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                                            ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                                            ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                            ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                                            ByVal AnnoRiferimento As SqlTypes.SqlInt16, _
                                            ByVal NumeroChiamata As SqlTypes.SqlInt32, _
                                            <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlTypes.SqlString, _
                                            ByVal SwPublic As SqlTypes.SqlBoolean _
                                            )
        ' Filled from AttivaLogChiamate on the organization row. When true, the modification
        ' counter is incremented and the state and change log writes run, along with the
        ' TicketServerModifica server check. The mail step further down runs whether this flag is
        ' true or false.
        Dim SwNotificaMailPerApprovatore As Boolean
        ' Read from the ticket row and compared with DataOra. A missing ticket row is caught by
        ' the Sid comparison, which runs before the date comparison, so a missing row does not
        ' reach the date test through the normal flow.
        Dim DataModifica As Date
        Dim TransazioneSql As SqlTransaction = Nothing
        ' Used in two ways. ToString gives the procedure name that opens every error message built
        ' below. The value itself is sent to LX001 as @I_P03, so LX001 can tell which procedure is
        ' calling it.
        Dim TipoProc As TipoProcedura = TipoProcedura.SPChiamataMiaApprova
        Dim ComandoSQL As SqlCommand
        Dim ConnessioneDB As SqlConnection = Nothing
        ' Captured once, before the connection opens. The derived day, month and year used around
        ' LX001 all come from this single value, and so does the DataModifica comparison. A call
        ' that runs across midnight therefore still uses one consistent date.
        Dim DataOra As DateTime
        ' Starts empty and is filled only from the organization row. If that row is missing, the
        ' Sid test fails and the call ends with -5 before HomeServer is ever compared with the
        ' server name.
        Dim HomeServer As String
        ' Used as a moving column index while a row is read, not as a return code. It is reset to
        ' 0 before each row, so the reads must stay in the same order as the columns of the
        ' matching select list.
        Dim WSQRitorno As Integer
        Dim ParSql As SqlParameter
        Dim IndiceDB As String
        Dim AuthorizedCalculated As Integer
        ' Kept in its own variable because ParSql is reused for each input parameter. After
        ' ExecuteNonQuery, this reference is the only handle left for reading the @O_P04 output
        ' value.
        Dim ParamRitorno As SqlParameter
        Dim OggettoMail As OggettoMail
        Dim Giorno As Integer
        Dim Mese As Integer
        ' An Int16 step marker that stays 0 until the first query. Each statement sets it just
        ' before it runs, from 1 for the server name and SID read up to 15 for the approver log
        ' row. An error message therefore points at the last statement that was started.
        Dim DbgCurrentLineProcedure As Int16
        ' Receives the @O_P04 output of LX001. It is compared with a value derived from the year
        ' of DataOra, and a mismatch ends the call with -3.
        Dim IndicePR As Integer
        Dim SwApprovazionePubblicataAlTerminal As Boolean = False
        DbgCurrentLineProcedure = 0
        Dim NomeComputer As String = ""
        Dim SIDGruppoSupporto As Guid
        Dim SqlSID As Byte()
        Dim SIDOperatoreAssegnato As Byte()
        Dim Sid As Guid
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim SIDTipoGruppoSupporto2 As Guid
        ' The three problem types stay GUID_NULLO until the ticket row is read. They are then
        ' embedded as quoted literals in the authorization query and passed to the authorization
        ' function there.
        Dim SIDTipoProblema1 As Guid = GUID_NULLO
        Dim SIDTipoProblema2 As Guid = GUID_NULLO
        Dim SIDTipoProblema3 As Guid = GUID_NULLO
        ' The support group fields start at GUID_NULLO and are filled from the ticket row. This
        ' procedure does not change them; they are written out again only in the state log row.
        SIDTipoGruppoSupporto1 = GUID_NULLO
        SIDTipoGruppoSupporto2 = GUID_NULLO
        SIDGruppoSupporto = GUID_NULLO
        ' ReDim with upper bound 85 makes an array of 86 zero bytes. Reading the ticket row
        ' replaces it with the assigned operator's SID, or with Nothing when that column is NULL.
        ' It is copied unchanged into the state log row.
        ReDim SIDOperatoreAssegnato(85)
        HomeServer = ""
        Dim PipeMessaggi As SqlPipe
        Dim CampoSelect As String
        Dim SwTest As Boolean
        Dim LetturaSql As SqlDataReader
        Dim Creatore As String
        ' The ticket's state log counter as stored before this call. The state log row and the
        ' counter update both use this value plus one, and the value itself is not changed in
        ' memory.
        Dim UltimoProgressivoLogStato As Integer = 0
        Creatore = ""
        ' The ticket's modification number as stored before this call. It is incremented at most
        ' once, only when change logging is on. It is then written back by the approval update and
        ' shared by every change log row of this approval.
        Dim UltimoProgressivoModifica As Integer = 0
        ' Another 86-byte zero array. The first query replaces it with the caller's SID, or with
        ' the fallback when the SID cannot be read. It is then used in the authorization lookup
        ' and written as approver, note creator and modifier.
        ReDim SqlSID(85)
        AuthorizedCalculated = 0
        ' INDEFINITO is only a starting value until the ticket row is read. After that it holds
        ' the status computed before the approval update. That status decides the -363 check,
        ' whether a state log row is written and whether a status change row is logged, and it is
        ' also passed to the mail step.
        Dim StatusBeforeChange As StatusChiamata = StatusChiamata.INDEFINITO
        ' The pipe belongs to the current call, so text sent through it reaches the client that
        ' invoked the procedure, alongside the code returned in Ritorno.
        PipeMessaggi = SqlContext.Pipe
        ComandoSQL = Nothing
        LetturaSql = Nothing
        CampoSelect = ""
        SwTest = False
        IndiceDB = ""
        Dim NewStatus As StatusChiamata

        ' Step failures are caught locally and only set SwTest. This outer handler catches
        ' everything those local catches do not cover, such as opening the connection, NULL column
        ' values, output conversion, the mail step and Commit, and turns each of them into -1.
        ' StringaErrore is assigned only on failure paths and in the rights test.
        Try

            ' Rights test mode returns 23 with an empty error string and reads or writes no data.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23 ' Codice per indicare l'autorizzazione all'esecuzione della procedura
                ' Exit Sub inside a Try still runs the Finally block. ConnessioneDB is still
                ' Nothing at this point, so nothing is disposed.
                Exit Sub
            End If

            ' Date.Now gives the server process's local time. The DataModifica comparison and
            ' every date this procedure writes use this same clock.
            DataOra = Date.Now
            ' Day and month are not passed as they are but multiplied by Moltiplicatore and
            ' reduced modulo Divisore1 and Divisore2; LX001 receives these derived values.
            Giorno = (DatePart(DateInterval.Day, DataOra) * Moltiplicatore) Mod Divisore1
            ' With positive constants, Mod keeps each result between 0 and its divisor minus one.
            ' DatePart yields 1 to 31 for the day and 1 to 12 for the month before the scaling.
            Mese = (DatePart(DateInterval.Month, DataOra) * Moltiplicatore) Mod Divisore2

            ' The context connection runs in the caller's session, so original_login() below
            ' yields the caller's login.
            ConnessioneDB = New SqlConnection("context connection=true")
            ' A context connection can only be opened while the procedure runs inside SQL Server.
            ' If opening fails, control lands in the outer handler with step 0.
            ConnessioneDB.Open()

            ' Apro la transazione
            TransazioneSql = ConnessioneDB.BeginTransaction

            ' Istruzione per la lettura del nome del computer e del login dell'utente
            CampoSelect = "select @@servername, suser_sid(original_login())"

            ' This first statement returns the server name and the caller's binary SID in a single
            ' row. Both values are kept for the whole call and used by later comparisons and
            ' writes.
            ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
            ' A command on a connection with a pending local transaction must carry that
            ' transaction or SqlClient refuses to run it; every command below sets it for the same
            ' reason.
            ComandoSQL.Transaction = TransazioneSql

            DbgCurrentLineProcedure = 1
            Try
                ' If this fails, SwTest stays set and no other statement runs. The flow drops to
                ' the outermost Else, which rolls back and returns -1.
                LetturaSql = ComandoSQL.ExecuteReader
            Catch t1 As System.Exception
                SwTest = True
                ' The step number is padded to four digits, so step 7 gives "0007". The message
                ' goes back in StringaErrore and to the client through the pipe.
                StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t1.Message
                ' SqlPipe.Send delivers the text to the client as a message while the procedure
                ' keeps running. Execution does not stop here; it falls through to the Else branch
                ' that pairs with this step.
                PipeMessaggi.Send(StringaErrore.ToString)
            End Try

            ' From here on, SwTest acts as the error flag for each step. Each later step runs only
            ' while it is false, so the first failure skips everything that follows.
            If SwTest = False Then
                With LetturaSql
                    ' A SELECT without FROM returns one row, so this branch normally runs. Without
                    ' a row, NomeComputer would stay empty and SqlSID would keep its zero bytes.
                    If .HasRows = True Then
                        .Read()
                        ' The server name is trimmed and upper-cased once, so the later HomeServer
                        ' and TicketServerModifica comparisons ignore case and padding. A NULL
                        ' server name makes GetString throw into the outer handler with -1.
                        NomeComputer = .GetString(0).Trim.ToUpper
                        Try
                            ' When suser_sid returns NULL, GetValue yields DBNull and the cast to
                            ' Byte() throws, so the fixed SID below is used instead of the
                            ' caller's.
                            SqlSID = CType(.GetValue(1), Byte())
                        Catch t2 As System.Exception
                            ' From this point the fallback is treated like a real caller SID. It
                            ' is used in the authorization query and written as approver, note
                            ' creator and modifier.
                            SqlSID = StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    ' The reader is closed before the next command because the connection allows
                    ' only one open reader at a time.
                    .Close()
                End With

                ' Leggo l'home server
                DbgCurrentLineProcedure = 2
                Try
                    ' LX001 runs as a stored procedure on the same connection and transaction. Its
                    ' parameters are bound by name below.
                    ComandoSQL = New SqlCommand("LX001", ConnessioneDB)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                    ComandoSQL.Transaction = TransazioneSql
                Catch t3 As System.Exception
                    SwTest = True
                    StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t3.Message
                    PipeMessaggi.Send(StringaErrore.ToString)
                End Try

                ' Passo la data
                If SwTest = False Then
                    ' LX001 receives the derived day, the derived month and the procedure type;
                    ' names, types and order must match its parameter list.
                    IndiceDB = "@I_P01"
                    ' Parameters.Add with a name and a SqlDbType returns the new parameter. ParSql
                    ' is reused to set its value and direction.
                    ParSql = ComandoSQL.Parameters.Add(IndiceDB, SqlDbType.Int)
                    ParSql.Value = Giorno
                    ParSql.Direction = ParameterDirection.Input

                    IndiceDB = "@I_P02"
                    ParSql = ComandoSQL.Parameters.Add(IndiceDB, SqlDbType.Int)
                    ParSql.Value = Mese
                    ParSql.Direction = ParameterDirection.Input

                    ' Passo il tipo della procedura
                    IndiceDB = "@I_P03"
                    ParSql = ComandoSQL.Parameters.Add(IndiceDB, SqlDbType.Int)
                    ' The enum is stored as the parameter's Value. The declared SqlDbType.Int
                    ' makes SqlClient send it as an integer.
                    ParSql.Value = TipoProc
                    ParSql.Direction = ParameterDirection.Input


                    ' Passo il parametro di ritorno
                    IndiceDB = "@O_P04"
                    ParamRitorno = ComandoSQL.Parameters.Add(IndiceDB, SqlDbType.Int)
                    ' No value is set here; SqlClient fills this output parameter once
                    ' ExecuteNonQuery has run.
                    ParamRitorno.Direction = ParameterDirection.Output

                    DbgCurrentLineProcedure = 3
                    Try
                        ' If execution fails, SwTest is set and the year comparison is skipped.
                        ' The call then ends with a rollback and -1.
                        ComandoSQL.ExecuteNonQuery()
                    Catch t4 As System.Exception
                        SwTest = True
                        StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t4.Message
                        PipeMessaggi.Send(StringaErrore.ToString)
                    End Try

                    If SwTest = False Then

                        ' A NULL output value makes the conversion throw, and the outer handler
                        ' returns -1.
                        IndicePR = CType(ParamRitorno.Value, Integer)
                        ' Verifico che l'home server sia esatto

                        If (IndicePR = ((DatePart(DateInterval.Year, DataOra) * Moltiplicatore) Mod DivisoreCorretto)) Then
                            ' Allora il processo può accedere al DB
                            CampoSelect = "select InAggiornamento from Configurazione"

                            ' Eseguo l'istruzione
                            ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                            ' Only the first row returned is examined, so the InAggiornamento
                            ' value of that row alone decides whether the call can go on.
                            ComandoSQL.Transaction = TransazioneSql
                            DbgCurrentLineProcedure = 4
                            Try
                                LetturaSql = ComandoSQL.ExecuteReader
                            Catch t5 As System.Exception
                                SwTest = True
                                StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t5.Message
                                PipeMessaggi.Send(StringaErrore.ToString)
                            End Try

                            If SwTest = False Then
                                With LetturaSql
                                    ' Verifico se c'è qualcosa
                                    If .HasRows = True Then
                                        ' leggo la riga
                                        .Read()
                                        ' SwTest doubles here as the database under update flag: a
                                        ' true InAggiornamento, or no Configurazione row at all,
                                        ' leads to -4. A NULL InAggiornamento makes GetBoolean
                                        ' throw into the outer handler.
                                        SwTest = .GetBoolean(0)
                                    Else ' Non c'è nulla da leggere
                                        SwTest = True
                                    End If
                                    .Close()
                                End With

                                ' SwTest is false again here only when InAggiornamento read as
                                ' false. The same flag therefore keeps gating the next step
                                ' without a separate variable.
                                If SwTest = False Then
                                    ' Carico le impostazioni di configurazione
                                    Sid = GUID_NULLO
                                    ' TicketServerModifica and AttivaLogChiamate are read now, but
                                    ' they are used only after the approval update, when deciding
                                    ' whether change logging runs and on which server.
                                    CampoSelect = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate"
                                    CampoSelect = CampoSelect & " from Organizzazioni"
                                    ' The organization key is embedded as quoted text. SqlGuid
                                    ' prints in the usual hyphenated form, which SQL Server
                                    ' converts to uniqueidentifier for the comparison.
                                    CampoSelect = CampoSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                    ' Eseguo l'istruzione
                                    ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                    ComandoSQL.Transaction = TransazioneSql
                                    DbgCurrentLineProcedure = 5
                                    Try
                                        LetturaSql = ComandoSQL.ExecuteReader
                                    Catch t6 As System.Exception
                                        SwTest = True
                                        StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t6.Message
                                        PipeMessaggi.Send(StringaErrore.ToString)
                                    End Try

                                    If SwTest = False Then
                                        With LetturaSql
                                            ' Verifico se c'è qualcosa
                                            If .HasRows = True Then
                                                ' leggo la riga
                                                .Read()
                                                WSQRitorno = 0
                                                ' The column indexes follow the order of the select
                                                ' list above; a column added or moved there must be
                                                ' matched here.
                                                Sid = .GetGuid(WSQRitorno)
                                                WSQRitorno += 1
                                                ' GetString throws on a NULL value. A NULL
                                                ' HomeServer or TicketServerModifica, or a NULL
                                                ' AttivaLogChiamate for GetBoolean, therefore ends
                                                ' in the outer handler with -1 and step 5.
                                                HomeServer = .GetString(WSQRitorno).Trim.ToUpper
                                                WSQRitorno += 1
                                                Creatore = .GetString(WSQRitorno).Trim.ToUpper
                                                WSQRitorno += 1
                                                ' This flag comes from AttivaLogChiamate and
                                                ' Creatore from TicketServerModifica; both steer the
                                                ' change logging below.
                                                SwNotificaMailPerApprovatore = .GetBoolean(WSQRitorno)
                                            End If
                                            .Close()
                                        End With

                                        ' If no organization row was found, Sid still holds
                                        ' GUID_NULLO, fails this test and leads to -5. HomeServer
                                        ' is compared only after this test passes.
                                        If Sid = SIDOrganizzazione Then
                                            ' An empty HomeServer lets any server run the
                                            ' procedure. Otherwise the configured name must equal
                                            ' @@servername, both trimmed and upper-cased, or the
                                            ' call ends with -6.
                                            If HomeServer = NomeComputer Or HomeServer.Trim = "" Then
                                                ' Carico le impostazioni per la chiamata
                                                Sid = GUID_NULLO
                                                ' The ticket is found by its four-part key:
                                                ' organization, call type, year and number. The same
                                                ' key is repeated in every later update and insert
                                                ' for this ticket.
                                                CampoSelect = "select SIDOrganizzazione, DataModifica, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                CampoSelect = CampoSelect & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                CampoSelect = CampoSelect & "   UltimoProgressivoModifica, UltimoProgressivoLogStatoEAssegnazioni,"
                                                ' FNTicketStatus gives the status before the
                                                ' approval. It is read with GetByte, so the function
                                                ' must return tinyint or the read throws into the
                                                ' outer handler with -1.
                                                CampoSelect = CampoSelect & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                CampoSelect = CampoSelect & " from StoricoChiamate"
                                                CampoSelect = CampoSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                CampoSelect = CampoSelect & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                ' The year and the number go into the statement
                                                ' unquoted. For example, number 15 gives "and
                                                ' NumeroChiamata = 15". A null SqlInt16 or SqlInt32
                                                ' prints as Null, which SQL reads as NULL, so the
                                                ' where clause matches no row and the call ends with
                                                ' -86.
                                                CampoSelect = CampoSelect & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                CampoSelect = CampoSelect & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                ' Eseguo l'istruzione
                                                ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                                ComandoSQL.Transaction = TransazioneSql
                                                DbgCurrentLineProcedure = 6
                                                Try
                                                    LetturaSql = ComandoSQL.ExecuteReader
                                                Catch t7 As System.Exception
                                                    SwTest = True
                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t7.Message
                                                    PipeMessaggi.Send(StringaErrore.ToString)
                                                End Try

                                                If SwTest = False Then
                                                    With LetturaSql
                                                        ' Verifico se c'è qualcosa
                                                        If .HasRows = True Then
                                                            ' leggo la riga
                                                            .Read()
                                                            ' Indexes again follow the select list, twelve
                                                            ' columns numbered 0 to 11.
                                                            WSQRitorno = 0
                                                            ' Only the assigned operator below has its own
                                                            ' fallback. A NULL in DataModifica, in a guid
                                                            ' column, in a counter, or a non-tinyint status
                                                            ' makes the Get method throw into the outer handler
                                                            ' with step 6 and -1.
                                                            Sid = .GetGuid(WSQRitorno)
                                                            WSQRitorno += 1
                                                            DataModifica = .GetDateTime(WSQRitorno)
                                                            WSQRitorno += 1
                                                            SIDTipoProblema1 = .GetGuid(WSQRitorno)
                                                            WSQRitorno += 1
                                                            SIDTipoProblema2 = .GetGuid(WSQRitorno)
                                                            WSQRitorno += 1
                                                            SIDTipoProblema3 = .GetGuid(WSQRitorno)
                                                            WSQRitorno += 1
                                                            SIDTipoGruppoSupporto1 = .GetGuid(WSQRitorno)
                                                            WSQRitorno += 1
                                                            SIDTipoGruppoSupporto2 = .GetGuid(WSQRitorno)
                                                            WSQRitorno += 1
                                                            SIDGruppoSupporto = .GetGuid(WSQRitorno)
                                                            WSQRitorno += 1
                                                            Try
                                                                ' A NULL assigned operator makes the cast throw, and
                                                                ' the array is then Nothing instead of a SID.
                                                                SIDOperatoreAssegnato = CType(.GetValue(WSQRitorno), Byte())
                                                            Catch t8 As System.Exception
                                                                SIDOperatoreAssegnato = Nothing
                                                            End Try
                                                            WSQRitorno += 1
                                                            UltimoProgressivoModifica = .GetInt32(WSQRitorno)
                                                            WSQRitorno += 1
                                                            UltimoProgressivoLogStato = .GetInt32(WSQRitorno)
                                                            WSQRitorno += 1
                                                            StatusBeforeChange = CType(.GetByte(WSQRitorno), StatusChiamata)
                                                        End If
                                                        .Close()
                                                    End With
                                                    ' Same test as for the organization. With no ticket
                                                    ' row, Sid stays GUID_NULLO and the call returns -86
                                                    ' before the date or the status is examined.
                                                    If Sid = SIDOrganizzazione Then
                                                        ' A ticket whose DataModifica is not earlier than
                                                        ' the current time is refused with -127.
                                                        If DataModifica < DataOra Then
                                                            ' Only the three waiting for approval states can be
                                                            ' approved; any other state gives -363.
                                                            If StatusBeforeChange = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Or StatusBeforeChange = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or StatusBeforeChange = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Then
                                                                If SwApprovazionePubblicataAlTerminal = False Or (SwApprovazionePubblicataAlTerminal = True And BinaryToString(SIDOperatoreAssegnato) = BinaryToString(SqlSID)) Then
                                                                    If SwNotificaMailPerApprovatore Then
                                                                        ' The change counter is bumped only when the
                                                                        ' AttivaLogChiamate flag is set, because only that
                                                                        ' branch writes StoricoChiamateLogModifiche rows.
                                                                        ' For example, a stored value of 7 becomes 8, the
                                                                        ' update below writes 8 back, and every log row of
                                                                        ' this approval is filed under 8.
                                                                        UltimoProgressivoModifica += 1
                                                                    End If
                                                                    ' The total is reset before the query, so a failed
                                                                    ' or NULL read below leaves a plain 0 rather than a
                                                                    ' value left over from earlier.
                                                                    AuthorizedCalculated = 0

                                                                    ' The sum adds one flag per group row of this
                                                                    ' operator in the organization, so a single
                                                                    ' authorizing group is enough: rows returning 0, 1
                                                                    ' and 0 sum to 1. With no rows the sum is NULL,
                                                                    ' GetInt32 throws, and the count stays 0, which ends
                                                                    ' in -383.
                                                                    CampoSelect = "select sum(cast(dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString & "',"
                                                                    CampoSelect = CampoSelect & "'" & SIDTipoProblema1.ToString & "',"
                                                                    CampoSelect = CampoSelect & "'" & SIDTipoProblema2.ToString & "',"
                                                                    CampoSelect = CampoSelect & "'" & SIDTipoProblema3.ToString & "',"
                                                                    ' These three names are unquoted, so they refer to
                                                                    ' columns of each GruppiSupportoOperatori row, not
                                                                    ' to the ticket values read earlier. The function
                                                                    ' therefore checks each of the caller's own groups
                                                                    ' against the ticket's problem types, which are the
                                                                    ' quoted literals.
                                                                    CampoSelect = CampoSelect & " SIDTipoGruppoSupporto1,"
                                                                    CampoSelect = CampoSelect & " SIDTipoGruppoSupporto2,"
                                                                    ' The cast to int is applied to each row before
                                                                    ' summing. The flags then add up as integers and the
                                                                    ' total comes back as int, which GetInt32 expects.
                                                                    CampoSelect = CampoSelect & " SIDGruppoSupporto) as int))"

                                                                    CampoSelect = CampoSelect & " from GruppiSupportoOperatori"
                                                                    CampoSelect = CampoSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    ' SIDOperatoreNT is matched against the caller's
                                                                    ' binary SID, so only the calling operator's group
                                                                    ' rows in this organization are summed.
                                                                    CampoSelect = CampoSelect & "   and SIDOperatoreNT = " & BinaryToSQLString(SqlSID)

                                                                    ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                                                    ComandoSQL.Transaction = TransazioneSql
                                                                    DbgCurrentLineProcedure = 7
                                                                    Try
                                                                        LetturaSql = ComandoSQL.ExecuteReader
                                                                    Catch t9 As System.Exception
                                                                        SwTest = True
                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t9.Message
                                                                        PipeMessaggi.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If SwTest = False Then

                                                                        With LetturaSql
                                                                            ' Verifico se c'è qualcosa
                                                                            If .HasRows = True Then
                                                                                ' leggo la riga
                                                                                .Read()
                                                                                Try
                                                                                    AuthorizedCalculated = .GetInt32(0)
                                                                                Catch t10 As System.Exception
                                                                                    AuthorizedCalculated = 0
                                                                                End Try
                                                                            End If
                                                                            .Close()
                                                                        End With

                                                                        ' Any positive sum authorizes; 0 ends with a
                                                                        ' rollback and -383.
                                                                        If AuthorizedCalculated > 0 Then
                                                                            ' Aggiorno la tabella delle chiamate
                                                                            CampoSelect = "update StoricoChiamate"
                                                                            ' The same DataOra is written as approval date, work
                                                                            ' note date and log dates, so all rows of one
                                                                            ' approval share one timestamp.
                                                                            CampoSelect = CampoSelect & " set DataApprovazione = " & TimeToSQLString(DataOra) & ","
                                                                            ' The caller's SID becomes the approver.
                                                                            ' BinaryToSQLString turns the byte array into the
                                                                            ' literal text placed in the statement.
                                                                            CampoSelect = CampoSelect & "   SIDOperatoreApprovazione = " & BinaryToSQLString(SqlSID) & ","
                                                                            CampoSelect = CampoSelect & "   SwChiamataApprovata = 1,"
                                                                            ' DataModifica is set to this call's DataOra. A
                                                                            ' later call whose current time is not after this
                                                                            ' value fails the DataModifica check and is refused
                                                                            ' with -127.
                                                                            CampoSelect = CampoSelect & "   DataModifica = " & TimeToSQLString(DataOra) & ","
                                                                            ' The counter is written back whether or not it was
                                                                            ' incremented. Without change logging, the stored
                                                                            ' value is written back unchanged.
                                                                            CampoSelect = CampoSelect & "   UltimoProgressivoModifica = " & UltimoProgressivoModifica
                                                                            CampoSelect = CampoSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                            CampoSelect = CampoSelect & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                            CampoSelect = CampoSelect & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                            CampoSelect = CampoSelect & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                            ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                                                            ComandoSQL.Transaction = TransazioneSql
                                                                            DbgCurrentLineProcedure = 8
                                                                            Try
                                                                                ' A failure here sets SwTest and ends, through the
                                                                                ' Else paired with this step, with a rollback and
                                                                                ' -1; nothing else is written.
                                                                                ComandoSQL.ExecuteNonQuery()
                                                                            Catch t11 As System.Exception
                                                                                SwTest = True
                                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t11.Message
                                                                                PipeMessaggi.Send(StringaErrore.ToString)
                                                                            End Try

                                                                            If SwTest = False Then
                                                                                ' Aggiungo sul workinfo, se presente, la stringa di creazione
                                                                                If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
                                                                                    ' The work note is added only when TestoWorkinfo is
                                                                                    ' neither NULL nor blank. A missing note is not an
                                                                                    ' error, and the flow goes straight on to the
                                                                                    ' logging check.
                                                                                    CampoSelect = "insert into StoricoChiamateWorkLog"
                                                                                    CampoSelect = CampoSelect & " (SIDOrganizzazione,"
                                                                                    CampoSelect = CampoSelect & " SIDTipoChiamata,"
                                                                                    CampoSelect = CampoSelect & " AnnoRiferimento,"
                                                                                    CampoSelect = CampoSelect & " NumeroChiamata,"
                                                                                    CampoSelect = CampoSelect & " DataCreazione,"
                                                                                    CampoSelect = CampoSelect & " SIDUnico,"
                                                                                    CampoSelect = CampoSelect & " TestoWorkInfo,"
                                                                                    CampoSelect = CampoSelect & " SwPublic,"
                                                                                    CampoSelect = CampoSelect & " SIDOperatoreCreazione)"
                                                                                    CampoSelect = CampoSelect & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                    CampoSelect = CampoSelect & "'" & SIDTipoChiamata.ToString & "',"
                                                                                    CampoSelect = CampoSelect & AnnoRiferimento.ToString & ","
                                                                                    CampoSelect = CampoSelect & NumeroChiamata.ToString & ","
                                                                                    ' DataCreazione uses the same DataOra as the
                                                                                    ' approval date, so the note lines up with the
                                                                                    ' approval in time.
                                                                                    CampoSelect = CampoSelect & TimeToSQLString(DataOra) & ","
                                                                                    ' Each work note gets a new GUID as SIDUnico.
                                                                                    CampoSelect = CampoSelect & "'" & System.Guid.NewGuid.ToString & "',"
                                                                                    CampoSelect = CampoSelect & "@TestoWorkInfo,"
                                                                                    ' ToSqlByte turns true into 1 and false into 0. A
                                                                                    ' null SwPublic becomes SqlByte.Null, whose text
                                                                                    ' Null is read by SQL as NULL.
                                                                                    CampoSelect = CampoSelect & SwPublic.ToSqlByte.ToString & ","
                                                                                    ' The caller, through SqlSID, is recorded as the
                                                                                    ' creator of the note.
                                                                                    CampoSelect = CampoSelect & BinaryToSQLString(SqlSID) & ")"

                                                                                    ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                                                                    ComandoSQL.Transaction = TransazioneSql
                                                                                    ' The note text is bound as an nvarchar parameter,
                                                                                    ' size -1 meaning max, so its characters are not
                                                                                    ' part of the statement text and its length is not
                                                                                    ' cut.
                                                                                    ComandoSQL.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString
                                                                                    DbgCurrentLineProcedure = 9
                                                                                    Try
                                                                                        ' A failed insert sets SwTest. The check that
                                                                                        ' follows then rolls back the approval update as
                                                                                        ' well and returns -1.
                                                                                        ComandoSQL.ExecuteNonQuery()
                                                                                    Catch t12 As System.Exception
                                                                                        SwTest = True
                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t12.Message
                                                                                        PipeMessaggi.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                End If

                                                                                If SwTest = False Then

                                                                                    ' Without change logging, the flow goes straight to
                                                                                    ' mail: no state or modification rows are written
                                                                                    ' and the counter stays as read. With logging on,
                                                                                    ' NewStatus is read by Tran_LeggiStatoChiamata on
                                                                                    ' the same transaction, so it sees the approval
                                                                                    ' update made earlier in this call.
                                                                                    If SwNotificaMailPerApprovatore Then
                                                                                        ' Change logging runs only on the server named in
                                                                                        ' TicketServerModifica. On any other server SwTest
                                                                                        ' is set with -94, so the approval update and any
                                                                                        ' work note already written are rolled back.
                                                                                        If Creatore.Trim.ToUpper = NomeComputer.Trim.ToUpper Then
                                                                                            ' Attivo il check sul log degli stati in modo da conteggiare una eventuale modifica diretta agli stati

                                                                                            NewStatus = Tran_LeggiStatoChiamata(ConnessioneDB, _
                                                                                                    TransazioneSql, _
                                                                                                    SIDOrganizzazione, _
                                                                                                    SIDTipoChiamata, _
                                                                                                    AnnoRiferimento, _
                                                                                                    NumeroChiamata)

                                                                                            ' A state log entry is written only when the status
                                                                                            ' actually changed. Both the counter on
                                                                                            ' StoricoChiamate and the Progressivo of the new row
                                                                                            ' use the value read at the start plus one, so the
                                                                                            ' two must stay in step: stored 3, counter set to 4,
                                                                                            ' row inserted with Progressivo 4.
                                                                                            If StatusBeforeChange <> NewStatus Then
                                                                                                CampoSelect = "update StoricoChiamate"
                                                                                                CampoSelect = CampoSelect & " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStato + 1).ToString
                                                                                                CampoSelect = CampoSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                CampoSelect = CampoSelect & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                CampoSelect = CampoSelect & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                CampoSelect = CampoSelect & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                                                                                ComandoSQL.Transaction = TransazioneSql
                                                                                                DbgCurrentLineProcedure = 10
                                                                                                Try
                                                                                                    ComandoSQL.ExecuteNonQuery()
                                                                                                Catch t13 As System.Exception
                                                                                                    SwTest = True
                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t13.Message
                                                                                                    PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                End Try

                                                                                                If SwTest = False Then
                                                                                                    ' Adds one state log entry that records the status
                                                                                                    ' after the approval together with the ticket's
                                                                                                    ' current support groups and assigned operator,
                                                                                                    ' dated DataOra and made by the caller.
                                                                                                    CampoSelect = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                    CampoSelect = CampoSelect & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                    CampoSelect = CampoSelect & "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                    CampoSelect = CampoSelect & "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                    CampoSelect = CampoSelect & "   DataModifica, SIDOperatoreModifica)"
                                                                                                    CampoSelect = CampoSelect & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                    CampoSelect = CampoSelect & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                    CampoSelect = CampoSelect & AnnoRiferimento.ToString & ","
                                                                                                    CampoSelect = CampoSelect & NumeroChiamata.ToString & ","
                                                                                                    ' Must equal the value written to
                                                                                                    ' UltimoProgressivoLogStatoEAssegnazioni just above.
                                                                                                    CampoSelect = CampoSelect & (UltimoProgressivoLogStato + 1).ToString & ","
                                                                                                    ' StatoChiamata is computed by FNTicketStatus when
                                                                                                    ' the row is inserted, after the approval update, so
                                                                                                    ' it records the new status.
                                                                                                    CampoSelect = CampoSelect & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                    CampoSelect = CampoSelect & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                    CampoSelect = CampoSelect & AnnoRiferimento.ToString & ","
                                                                                                    CampoSelect = CampoSelect & NumeroChiamata.ToString & "),"
                                                                                                    CampoSelect = CampoSelect & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                    CampoSelect = CampoSelect & "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                    CampoSelect = CampoSelect & "'" & SIDGruppoSupporto.ToString & "',"
                                                                                                    ' The assignment columns carry the values read
                                                                                                    ' before the approval, which this procedure does not
                                                                                                    ' change.
                                                                                                    CampoSelect = CampoSelect & BinaryToSQLString(SIDOperatoreAssegnato) & ","
                                                                                                    ' The log row's date is DataOra, the same instant
                                                                                                    ' written as the approval date on StoricoChiamate.
                                                                                                    CampoSelect = CampoSelect & TimeToSQLString(DataOra) & ","
                                                                                                    CampoSelect = CampoSelect & BinaryToSQLString(SqlSID) & ")"


                                                                                                    ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                                                                                    ComandoSQL.Transaction = TransazioneSql
                                                                                                    DbgCurrentLineProcedure = 11
                                                                                                    Try
                                                                                                        ComandoSQL.ExecuteNonQuery()
                                                                                                    Catch t14 As System.Exception
                                                                                                        SwTest = True
                                                                                                        ' Ritorno is set here together with SwTest. The
                                                                                                        ' rollback itself happens later, in the Else that
                                                                                                        ' follows the mail check, so the remaining log steps
                                                                                                        ' are skipped because SwTest is already true.
                                                                                                        Ritorno = -1
                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t14.Message
                                                                                                        PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                Else
                                                                                                    ' The counter update failed and SwTest is already
                                                                                                    ' set, so only the return code is added here before
                                                                                                    ' the rollback further down.
                                                                                                    Ritorno = -1
                                                                                                End If
                                                                                            End If

                                                                                            If SwTest = False Then
                                                                                                ' This row opens modification number
                                                                                                ' UltimoProgressivoModifica. The field rows built
                                                                                                ' below by StringaModificaChiamataTesto,
                                                                                                ' StringaModificaChiamataData and
                                                                                                ' StringaModificaChiamataSID carry the same number,
                                                                                                ' so this row must be written before them.
                                                                                                CampoSelect = "insert into StoricoChiamateLogModifiche"
                                                                                                CampoSelect = CampoSelect & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                CampoSelect = CampoSelect & " DataModifica, SIDOperatoreModifica)"
                                                                                                CampoSelect = CampoSelect & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                CampoSelect = CampoSelect & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                CampoSelect = CampoSelect & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                ' Uses the counter already incremented above, the
                                                                                                ' same number the approval update wrote to
                                                                                                ' StoricoChiamate.
                                                                                                CampoSelect = CampoSelect & UltimoProgressivoModifica & ","
                                                                                                CampoSelect = CampoSelect & TimeToSQLString(DataOra) & ","
                                                                                                CampoSelect = CampoSelect & BinaryToSQLString(SqlSID) & ")"

                                                                                                ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                                                                                ComandoSQL.Transaction = TransazioneSql
                                                                                                DbgCurrentLineProcedure = 12
                                                                                                Try
                                                                                                    ComandoSQL.ExecuteNonQuery()
                                                                                                Catch t15 As System.Exception
                                                                                                    SwTest = True
                                                                                                    Ritorno = -1
                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t15.Message
                                                                                                    PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                            End If

                                                                                            If SwTest = False Then
                                                                                                ' When the status did not change, no status field
                                                                                                ' row is written. The approval date row and the
                                                                                                ' approver row are still written under the same
                                                                                                ' modification number.
                                                                                                If StatusBeforeChange <> NewStatus Then
                                                                                                    ' The status change is logged under the same
                                                                                                    ' modification number, with old and new status as
                                                                                                    ' byte values in text.
                                                                                                    CampoSelect = StringaModificaChiamataTesto( _
                                                                                                                                                SIDOrganizzazione, _
                                                                                                                                                SIDTipoChiamata, _
                                                                                                                                                AnnoRiferimento, _
                                                                                                                                                NumeroChiamata, _
                                                                                                                                                UltimoProgressivoModifica, _
                                                                                                                                                CodiceCampoModificatoInChiamata.CampoStatusChiamata, _
                                                                                                                                                CByte(StatusBeforeChange).ToString, _
                                                                                                                                                CByte(NewStatus).ToString _
                                                                                                                                                )

                                                                                                    ' The whole statement text comes from
                                                                                                    ' StringaModificaChiamataTesto. It runs on the same
                                                                                                    ' connection and transaction as the other writes.
                                                                                                    ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                                                                                    ComandoSQL.Transaction = TransazioneSql
                                                                                                    DbgCurrentLineProcedure = 13
                                                                                                    Try
                                                                                                        ComandoSQL.ExecuteNonQuery()
                                                                                                    Catch t16 As System.Exception
                                                                                                        SwTest = True
                                                                                                        Ritorno = -1
                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t16.Message
                                                                                                        PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                End If
                                                                                            End If

                                                                                            If SwTest = False Then
                                                                                                ' The approval date is logged with DATA_DUMMY as the
                                                                                                ' previous value and DataOra as the new one.
                                                                                                CampoSelect = StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataApprovazione, DATA_DUMMY, DataOra)

                                                                                                ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                                                                                ComandoSQL.Transaction = TransazioneSql
                                                                                                DbgCurrentLineProcedure = 14
                                                                                                Try
                                                                                                    ComandoSQL.ExecuteNonQuery()
                                                                                                Catch t17 As System.Exception
                                                                                                    SwTest = True
                                                                                                    Ritorno = -1
                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t17.Message
                                                                                                    PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                            End If

                                                                                            If SwTest = False Then
                                                                                                ' The approver is logged with Nothing as the
                                                                                                ' previous SID and the caller's SID as the new one.
                                                                                                CampoSelect = StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatoreApprovazione, Nothing, SqlSID)

                                                                                                ComandoSQL = New SqlCommand(CampoSelect, ConnessioneDB)
                                                                                                ComandoSQL.Transaction = TransazioneSql
                                                                                                DbgCurrentLineProcedure = 15
                                                                                                Try
                                                                                                    ComandoSQL.ExecuteNonQuery()
                                                                                                Catch t18 As System.Exception
                                                                                                    SwTest = True
                                                                                                    Ritorno = -1
                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t18.Message
                                                                                                    PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                            End If
                                                                                        Else
                                                                                            ' Reached when change logging is on but this server
                                                                                            ' is not the one named in TicketServerModifica.
                                                                                            ' Setting SwTest here stops both the mail and the
                                                                                            ' commit.
                                                                                            SwTest = True
                                                                                            Ritorno = -94
                                                                                        End If
                                                                                    End If

                                                                                    ' Reached only when the approval update, the
                                                                                    ' optional work note and any enabled logging have
                                                                                    ' all succeeded. Mail is the last step before the
                                                                                    ' commit.
                                                                                    If SwTest = False Then
                                                                                        ' Infine, se richiesto, invio la notifica via mail
                                                                                        OggettoMail = New OggettoMail(ConnessioneDB, TransazioneSql, SIDOrganizzazione)
                                                                                        ' The mail result only chooses the return code, 2
                                                                                        ' when sending succeeded and 20 when it failed; the
                                                                                        ' transaction is committed in both cases. The mail
                                                                                        ' object receives the open connection and
                                                                                        ' transaction.
                                                                                        If OggettoMail.InviaMessaggi_TicketApprovazione(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatusBeforeChange, TestoWorkinfo, SwPublic) = False Then
                                                                                            ' The mail object works on the open connection and
                                                                                            ' transaction and is given the status before
                                                                                            ' approval, the note text and its public flag. If it
                                                                                            ' throws instead of returning False, the outer
                                                                                            ' handler rolls back and returns -1.
                                                                                            Ritorno = 20
                                                                                        Else
                                                                                            ' Ritorno is set before Commit. If Commit throws,
                                                                                            ' the outer handler replaces this code with -1.
                                                                                            Ritorno = 2
                                                                                        End If

                                                                                        ' Se è andato tutto bene, eseguo il commit della transazione
                                                                                        TransazioneSql.Commit()
                                                                                    Else
                                                                                        ' Any failure after the approval update, including
                                                                                        ' -94, undoes the update, the work note and every
                                                                                        ' log row written so far.
                                                                                        TransazioneSql.Rollback()
                                                                                    End If
                                                                                Else
                                                                                    ' Reached when inserting the work note failed at
                                                                                    ' step 9. The rollback also undoes the approval
                                                                                    ' update.
                                                                                    TransazioneSql.Rollback()
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                ' Reached when the approval update failed at step 8.
                                                                                ' The rollback ends the transaction without any
                                                                                ' change to the ticket.
                                                                                TransazioneSql.Rollback()
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            ' Reached when the authorization sum is 0 or could
                                                                            ' not be read.
                                                                            TransazioneSql.Rollback()
                                                                            Ritorno = -383 ' non posso fare l'approvazione della chiamata perchè non sei autorizzato ad approvare questo tipo di richiesta
                                                                        End If
                                                                    Else
                                                                        ' Reached when the authorization query itself failed
                                                                        ' at step 7.
                                                                        TransazioneSql.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    TransazioneSql.Rollback()
                                                                    Ritorno = -88 ' Ticket affidato ad un operatore diverso
                                                                End If
                                                            Else
                                                                ' Reached for any status other than the three
                                                                ' accepted ones, judged on the status read before
                                                                ' any change.
                                                                TransazioneSql.Rollback()
                                                                Ritorno = -363 'Non posso approvare se non è in attesa di approvazione
                                                            End If
                                                        Else
                                                            ' Reached when the ticket's DataModifica equals or
                                                            ' is later than DataOra.
                                                            TransazioneSql.Rollback()
                                                            Ritorno = -127
                                                        End If
                                                    Else
                                                        ' Reached when no ticket row matched the four-part
                                                        ' key.
                                                        TransazioneSql.Rollback()
                                                        Ritorno = -86
                                                    End If
                                                Else
                                                    ' Reached when the ticket query failed at step 6.
                                                    TransazioneSql.Rollback()
                                                    Ritorno = -1
                                                End If
                                            Else
                                                ' Reached when HomeServer is set and differs from
                                                ' @@servername.
                                                TransazioneSql.Rollback()
                                                Ritorno = -6 ' Operatore non abilitato ad accedere nell'HomeServer
                                            End If
                                        Else
                                            ' Reached when no organization row matched
                                            ' SIDOrganizzazione.
                                            TransazioneSql.Rollback()
                                            Ritorno = -5 ' La SID dell'organizzazione indicata non concorda con le impostazioni
                                        End If
                                    Else
                                        ' Reached when the organization query failed at step 5.
                                        TransazioneSql.Rollback()
                                        Ritorno = -1
                                    End If
                                Else
                                    ' Reached when InAggiornamento is true, or when Configurazione
                                    ' returned no row.
                                    TransazioneSql.Rollback()
                                    Ritorno = -4 ' Database in aggiornamento
                                End If
                            Else
                                ' Reached when the Configurazione query failed at step 4.
                                TransazioneSql.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            ' Reached when the LX001 output differs from the value derived from
                            ' the year.
                            TransazioneSql.Rollback()
                            Ritorno = -3 ' Accesso non abilitato da questo computer,
                        End If
                    Else
                        ' Reached when executing LX001 failed at step 3. Its message is already in
                        ' StringaErrore.
                        TransazioneSql.Rollback()
                        Ritorno = -1
                    End If
                Else
                    ' Reached when preparing the LX001 command failed at step 2.
                    TransazioneSql.Rollback()
                    Ritorno = -1
                End If
            Else
                ' Reached when the first query, for the server name and the caller's SID, failed
                ' at step 1.
                TransazioneSql.Rollback()
                Ritorno = -1
            End If

        Catch t9999 As System.Exception
            ' "0000" marks the outer handler and LP carries the last step reached. For example,
            ' "[SPChiamataMiaApprova - 0000 - LP: 0006]" follows a failure while reading the
            ' ticket row.
            StringaErrore = "[" & TipoProc.ToString & " - 0000 - LP: " & Microsoft.VisualBasic.Right("0000" & DbgCurrentLineProcedure.ToString, 4) & "] - " & t9999.Message
            ' The same text goes both to the client through the pipe and back in StringaErrore, as
            ' it does for step failures.
            PipeMessaggi.Send(StringaErrore.ToString)

            ' An exception thrown while reading, such as a NULL column at step 6, leaves the
            ' reader open. It is closed first so the connection has no open reader when the
            ' transaction is rolled back.
            If Not LetturaSql Is Nothing AndAlso Not LetturaSql.IsClosed Then LetturaSql.Close()
            ' TransazioneSql is still Nothing when the failure happens before BeginTransaction,
            ' for example while opening the connection.
            If Not TransazioneSql Is Nothing Then
                TransazioneSql.Rollback()
            End If
            ' Set after the rollback, so any code assigned earlier on this path, such as 2 or 20
            ' before a failed commit, is replaced by -1.
            Ritorno = -1
        Finally
            ' Runs on every exit where the connection was created, including the success path and
            ' every rollback path. The connection is released only after the transaction has been
            ' committed or rolled back.
            If Not ConnessioneDB Is Nothing Then ConnessioneDB.Dispose()
        End Try
    End Sub
End Class
