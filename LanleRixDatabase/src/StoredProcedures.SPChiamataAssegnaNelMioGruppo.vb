' Reassigns one ticket, keyed by organization, call type, year and number, to an operator within
' the support groups it already holds, using one transaction on the caller's context connection.
' Numbered steps read the server name and the caller's SID, check LX001, the configuration flag
' and the organization's home server, and load the ticket. They then test its status, operator,
' clock, suspension, group hierarchy, three authorization levels and both operators' group
' membership. Only then are the ticket update, work period close, optional work log and change log
' rows written, and a notification runs on the same transaction before the single commit.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' CLR stored procedure that assigns a ticket to a support group and, optionally, to an
    ''' operator. Every check and write goes through one transaction on the context connection.
    ''' The first failed check rolls back and leaves a negative Ritorno. The outcomes are: 23
    ''' for a rights-test call, 2 when the assignment is committed and the notification call
    ''' returns True, 20 when it is committed and that call returns False, and -1 when a
    ''' database step throws. Each failed business check has its own negative code, noted at the
    ''' test or at its Else. StringaErrore is written only on the rights-test call and when a
    ''' step or the whole body throws. It then holds the procedure name, the step number and the
    ''' exception message.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataAssegnaNelMioGruppo(<Out()> ByRef Ritorno As System.Data.SqlTypes.SqlInt32, _
                                                    <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                                                    ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                                                    ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                                    ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                                                    ByVal AnnoRiferimento As SqlTypes.SqlInt16, _
                                                    ByVal NumeroChiamata As SqlTypes.SqlInt32, _
                                                    ByVal SIDOperatoreAssegnato As SqlTypes.SqlBinary, _
                                                    <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As System.Data.SqlTypes.SqlString, _
                                                    ByVal SwPublic As SqlTypes.SqlBoolean)

        ' Declared without an initializer, so it starts False. It is first read only after the
        ' organization row has been found, because a missing row stops the call with -5 before the
        ' counter or any log row is considered.
        Dim SwLog As Boolean
        ' Target support group written by the update. Right after the ticket read it is copied
        ' from the ticket's own current group, in each Case of that Select. The update therefore
        ' rewrites the group with the value it already holds, and the group checks run against the
        ' ticket's present groups.
        Dim SIDGruppoSupporto As SqlTypes.SqlGuid
        ' Declared as System.Guid rather than SqlGuid, so it cannot hold NULL; the ticket read
        ' stores GUID_NULLO when the column is NULL.
        Dim SIDSospensione As System.Guid
        ' The target type-1 and type-2 groups, filled from the ticket the same way as
        ' SIDGruppoSupporto. They drive the existence checks at steps 8 to 10, the authorization
        ' calls at steps 12 to 14, both membership queries, the SET list of the update and the
        ' state log row.
        Dim SIDTipoGruppoSupporto1 As SqlTypes.SqlGuid
        Dim SIDTipoGruppoSupporto2 As SqlTypes.SqlGuid
        ' Once set True it is never set back to False. Every later If SwTornaSubito = False block
        ' is then skipped. Control falls through to the Else that belongs to the failed step or,
        ' in the logging part, to the rollback after the notification test.
        Dim SwTornaSubito As Boolean = False
        ' Every Rollback and the single Commit go through this one object. No savepoints are used,
        ' so any rollback undoes every write made so far in the call, including the ticket update
        ' once step 17 has run.
        Dim Transazione As SqlTransaction = Nothing
        ' Operator currently assigned on the ticket, as raw bytes, or the binary parsed from "0x"
        ' when the column is NULL. It is compared with the caller for -88, and with the requested
        ' operator for -386 and for SwModifica. It is also the old value in the operator change
        ' log row.
        Dim SIDOperatoreAssegnatoNT As Byte()
        ' Operator who made the ticket's previous assignment. Unlike the other SID columns it
        ' becomes Nothing, not the binary parsed from "0x", when the column is NULL. It is
        ' compared with the caller's SID to decide whether the assigner change row is logged, and
        ' it is that row's old value.
        Dim SIDOperatoreAssegnazione As Byte()
        ' Caller who made the ticket's first assignment, as stored before this call. It is read
        ' only to serve as the old value of the first-assigner log row, which is written when the
        ' first assignment is recorded now.
        Dim SIDOperatorePrimaAssegnazioneNT As Byte()

        ' This value picks the branch taken in every Select Case below. It is also passed to
        ' LX001 as @I_P03 and prefixes every error message. Changing it changes which checks
        ' and writes run, not only the text of the messages.
        Dim TipoProceduraLocale As TipoProcedura = TipoProcedura.SPChiamataAssegnaNelMioGruppo

        Dim Cmd As SqlCommand
        Dim Conn As SqlConnection = Nothing
        ' Taken once, after the rights test. Besides every date written, it feeds the LX001 inputs
        ' and the value LX001's result is checked against. It is also the left side of the clock
        ' test against the ticket's DataModifica.
        Dim DataLettura As DateTime
        ' Holds the organization's HomeServer, trimmed and uppercased. An empty value passes the
        ' server test, so an organization without a HomeServer is served by any instance; a set
        ' value must equal @@servername.
        Dim SQLServerInstance As String
        ' Column index cursor for the multi-column reads. It is set to 0 before each such read and
        ' advanced after every getter, so the getters must follow the SELECT list exactly.
        ' Inserting a column anywhere shifts every later index.
        Dim Count As Integer

        ' Parameters of the LX001 call, three inputs and one output. Only Par04 is read back,
        ' after ExecuteNonQuery has filled its Value; the inputs are not looked at again.
        Dim Par01 As SqlParameter
        Dim Par02 As SqlParameter
        Dim Par03 As SqlParameter
        Dim Par04 As SqlParameter

        Dim InAggiornamento As Boolean
        Dim Codice As String
        ' Notification sender, created only on the success path after the last log write.
        Dim OggettoMessaggio As OggettoMail

        ' AnnoLettura is computed from the day of the month and MeseLettura from the month, each
        ' multiplied by MOLTIPLICATORE and reduced with its own divisor. They are LX001's first
        ' two inputs, and the expected result is built the same way from the year.
        Dim AnnoLettura As Integer
        Dim MeseLettura As Integer
        ' Step counter for diagnostics. It is set just before each database step, so a message
        ' names the last step started. Right("0000" & n, 4) pads the number to four digits:
        ' step 7 gives "0007". A value above 9999 would lose its leading digits; this
        ' procedure only goes up to 32.
        Dim QProgressivoLP As Short = 0

        ' Stays empty until the organization row is read. A missing row never reaches the server
        ' test, because the -5 check comes first.
        SQLServerInstance = ""

        ' Receives LX001's output. It is compared once, with the year of DataLettura multiplied by
        ' MOLTIPLICATORE and reduced Mod DIVISORECORRETTO; a mismatch gives -3.
        Dim Lt As Integer
        ' Name of the instance running the call, from @@servername, trimmed and uppercased.
        ' HomeServer, TicketServerLavorazione and TicketServerModifica are each compared with it
        ' after the same trimming and uppercasing.
        Dim Origine_ServerName As String
        ' Used only by the SPChiamataMiaAssegnaAMeNelMioGruppo branch, which copies the caller's
        ' SID through it into the requested operator.
        Dim OpNT As Byte()
        ' Caller's SID, captured at step 1. It is written as the assigner, the modifier, the first
        ' assigner and the work log author, and as the modifier in every log row. It also filters
        ' the caller membership check.
        Dim SIDOpNT As Byte()
        ' Sentinel for every existence check. Each lookup resets it and reads SIDOrganizzazione
        ' from the found row. The test that follows passes only when a row was found for the
        ' organization passed in.
        Dim SIDOrganizzazioneStorico As System.Guid
        ' Rebuilt from scratch for each step. Apart from the LX001 call, the statements built here
        ' carry their values as literals inside the text, so a statement's meaning can be checked
        ' by reading the concatenations that build it.
        Dim StringaSQL As String
        ' The one reader variable shared by every read. Each read closes it before the next
        ' command runs, and the outer handler closes it when an exception left it open.
        Dim rdr As SqlDataReader
        Dim pipe As SqlPipe

        ' Counters read from the ticket: the last state-and-assignment log number, the last work
        ' period number and the last modification number. The first and third lead to new log keys
        ' one above the stored value. The second only selects the work period row to close.
        Dim ProgressivoLogStatoEAssegnazioni As Integer = 0
        Dim TicketServerLavorazione As String = ""
        Dim ProgressivoLavorazione As Integer = 0
        Dim TicketServerModifica As String = ""
        Dim ProgressivoModifica As Integer = 0

        ' Set True before the configuration is read, so only an explicit False from the
        ' Configurazione row lets the call go on.
        InAggiornamento = True

        ' Problem types of the ticket, passed unchanged to all three authorization functions.
        Dim SIDTipoProblema1 As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDTipoProblema2 As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDTipoProblema3 As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO

        ' Results of the authorization functions. They start False, so a query that returns no row
        ' counts as a negative answer. swAutorizzato1 enters all three level tests, and
        ' swAutorizzato2 enters only the support-group test.
        Dim swAutorizzato1 As Boolean = False
        Dim swNecessitaApprovazione1 As Boolean = False
        Dim swNecessitaApprovazione2 As Boolean = False
        Dim swAutorizzato2 As Boolean = False

        ' Predefined groups of the ticket's object, one per level, read at step 7. Each level test
        ' compares the target with the matching one only through the right operand of its Or.
        Dim SIDOpGS1 As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDOpGS2 As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim SIDOpGS As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO

        ' INDEFINITO is outside the nine open states, so the status test could not pass without a
        ' ticket row. The existence test runs first and returns -86 in that case.
        Dim StatoCorrente As StatusChiamata = StatusChiamata.INDEFINITO
        ' Status read again after the update, on the logging path only. It is compared with
        ' StatoCorrente there and nowhere else.
        Dim StatoMod As StatusChiamata

        ' The ticket's groups as stored before the call. They become the target groups and are the
        ' old values in the group change log rows.
        Dim TipoGruppoSupporto1 As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim TipoGruppoSupporto2 As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim GruppoSupporto As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO

        ' Receives the account name that suser_sname gives for the first-assigning SID, or
        ' "---\---" when that name is NULL. It holds a name, not a SID.
        Dim SIDOperatorePrimaAssegnazione As String = ""

        ' DATA_DUMMY marks "no date" in every comparison below. An empty first-assignment date
        ' causes that date to be set and logged. A non-empty current assignment date forces
        ' the ticket to be rewritten. A non-empty working date is logged as cleared. A NULL
        ' date read from the ticket must therefore become DATA_DUMMY and no other value.
        Dim DataPrimaAssegnazione As SqlTypes.SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        Dim DataAssegnazioneCorrente As SqlTypes.SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        Dim DataLavorazioneCorrente As SqlTypes.SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY

        ' WN1 and WN2 receive the account names of the assigned operator and of the operator
        ' who made the assignment, both as they were before this call. Both are passed to the
        ' notification. "---\---" replaces a name that cannot be read, for example when
        ' suser_sname returns NULL and GetString throws.
        Dim WN1 As String = ""
        Dim WN2 As String = ""
        ' Account name of the ticket's last modifier, read with the same "---\---" fallback as WN1
        ' and WN2.
        Dim WN3 As String = ""

        ' WD3 holds the ticket's DataModifica as stored before this call. The clock test below
        ' compares the current time against it.
        Dim WD3 As SqlTypes.SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY

        ' New Byte(85) allocates 86 bytes, because Visual Basic array bounds are inclusive.
        ' SIDOpNT is replaced whole by the caller's SID read from the first query. The array
        ' allocated here is kept only if that query returns no row.
        SIDOpNT = New Byte(85) {}
        ' Same 86-byte placeholder as SIDOpNT. The SPChiamataMiaAssegnaAMeNelMioGruppo branch
        ' overwrites it with the caller's SID before reading it.
        OpNT = New Byte(85) {}

        ' Reset to False again just before the change tests; True means the update has something
        ' to write.
        Dim SwModifica As Boolean = False

        Origine_ServerName = ""

        ' Text sent through the pipe reaches the calling client as an informational message.
        ' Sending it neither ends the procedure nor rolls anything back; the nested If blocks
        ' do that.
        pipe = SqlContext.Pipe
        ' Both start as Nothing so the outer handler can tell whether a reader was ever opened
        ' before it tries to close one.
        Cmd = Nothing
        rdr = Nothing

        ' Exceptions not caught by a step's own Try, such as a getter meeting NULL, land in the
        ' handler at the end, which rolls back and returns -1. Finally then disposes the
        ' connection on every path, the early exit included.
        Try

            ' Rights-test call. It returns 23 with an empty StringaErrore before any
            ' connection is opened, so the caller can check that it may execute the procedure
            ' without any read or write taking place.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""

                ' SqlInt32.Zero + 23 gives the SqlInt32 value 23. Every return code here is built
                ' the same way from zero; for example, Zero - 88 gives -88. The plain Ritorno = -1
                ' in the logging catches widens the Integer to the same SqlInt32.
                Ritorno = System.Data.SqlTypes.SqlInt32.Zero + 23
                ' Exit Sub inside the Try still runs Finally. Conn is still Nothing at this point,
                ' so nothing is disposed.
                Exit Sub
            End If


            ' One timestamp for the whole call. Every date written below uses this value:
            ' first and current assignment, DataModifica, the end of the work period, the work
            ' log and the log rows. All rows of one assignment therefore carry the same time.
            ' Date.Now gives the server's local time.
            DataLettura = Date.Now

            'Calcola il progressivo da passare alla LX001
            AnnoLettura = (DatePart(DateInterval.Day, DataLettura) * MOLTIPLICATORE) Mod DIVISORE1
            ' This shows the shape of the calculation, not its values. For a reading taken on 15
            ' March, AnnoLettura is (15 * MOLTIPLICATORE) Mod DIVISORE1 and MeseLettura is (3 *
            ' MOLTIPLICATORE) Mod DIVISORE2.
            MeseLettura = (DatePart(DateInterval.Month, DataLettura) * MOLTIPLICATORE) Mod DIVISORE2

            ' The context connection runs in the caller's own session. original_login() in the
            ' next query therefore returns the caller's login, and every statement shares the
            ' caller's session settings.
            Conn = New SqlConnection("context connection=true")
            Conn.Open()
            ' All reads and writes go through this single transaction. Every failure path
            ' rolls it back, and only the success path after the notification commits it.
            Transazione = Conn.BeginTransaction

            'leggo x la diagnostica
            StringaSQL = "select @@servername, suser_sid(original_login())"
            ' The reader below takes @@servername as column 0 and the SID as column 1, so the two
            ' expressions must stay in this order.
            Cmd = New SqlCommand(StringaSQL, Conn)
            ' ADO.NET requires every command on a connection with a pending local transaction
            ' to carry that transaction. A command executed without it throws
            ' InvalidOperationException. This is why each new SqlCommand below gets the same
            ' assignment before it runs.
            Cmd.Transaction = Transazione

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'ATTENZIONE NON MODIFICARE IL NUMERO E L'ORDINE DI LETTURA DEI CAMPI
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            QProgressivoLP = 1
            ' Every step follows the same pattern. On an exception SwTornaSubito is set, and a
            ' message such as "[SPChiamataAssegnaNelMioGruppo - 0001] - <exception text>" is
            ' sent to the client. The enclosing If is then skipped, and its Else rolls back
            ' and returns -1.
            Try
                ' Step 1. original_login() names the login that opened the session, even when the
                ' session has switched its execution context, so the SID read here is that
                ' login's.
                rdr = Cmd.ExecuteReader
            Catch Err As Exception
                'status: eccezione in lettura
                SwTornaSubito = True

                ' The message goes into the output parameter as well as through the pipe, so the
                ' caller can read it after the call even if it ignores informational messages.
                StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                     Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                pipe.Send(StringaErrore.ToString)
            End Try

            ' Everything below is nested in If SwTornaSubito = False blocks. Each block has an
            ' Else far below that rolls back and sets Ritorno; for a failed step that value is
            ' -1.
            If SwTornaSubito = False Then

                With rdr
                    ' A SELECT without FROM returns one row, so this test passes in practice; it
                    ' only guards the reads.
                    If .HasRows Then
                        .Read()
                        ' GetString throws if @@servername is NULL, which ends in the outer
                        ' handler with -1. The name is trimmed and uppercased so that the
                        ' server comparisons below ignore case and padding.
                        Origine_ServerName = .GetString(0).Trim.ToUpper
                        ' When the login has no SID, GetValue returns DBNull and the cast to
                        ' Byte() throws. A fixed SID parsed from this hex string is then used,
                        ' and the call goes on, recording that SID as the acting operator in
                        ' every row it writes.
                        Try
                            ' GetValue returns the varbinary value as a Byte() when the column
                            ' holds one.
                            SIDOpNT = CType(.GetValue(1), Byte())
                        Catch E As Exception
                            ' The fallback SID replaces the caller's SID everywhere below: in the
                            ' membership filter, as assigner and modifier, and in every log row.
                            SIDOpNT = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    ' Each reader must be closed before the next command runs. The context
                    ' connection allows only one open reader at a time, and executing another
                    ' command while a reader is open throws. Every read below closes its
                    ' reader inside the With block for this reason.
                    .Close()
                End With


                ' Step 2 covers only the creation of the LX001 command; running it is step 3. A
                ' message tagged 0002 therefore points at command setup, and one tagged 0003
                ' points at LX001 itself.
                QProgressivoLP = 2
                Try
                    ' LX001 takes three inputs and returns one output. Its result must match
                    ' the year-derived value below, otherwise the call stops with -3.
                    Cmd = New SqlCommand("LX001", Conn)
                    ' With CommandType.StoredProcedure the text is taken as a procedure name, and
                    ' the parameters are sent by name rather than spliced into the text.
                    Cmd.CommandType = System.Data.CommandType.StoredProcedure
                    Cmd.Transaction = Transazione
                Catch Err As Exception
                    'status: eccezione nella preparazione della query
                    SwTornaSubito = True

                    StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                         Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                    pipe.Send(StringaErrore.ToString)
                End Try

                If SwTornaSubito = False Then

                    ' These parameter names must match the ones declared by LX001.
                    Codice = "@I_P01"
                    ' Each Add with a name and SqlDbType.Int creates an int parameter, and its
                    ' value and direction are set on the returned object. Input is the default
                    ' direction; it is set explicitly anyway.
                    Par01 = Cmd.Parameters.Add(Codice, SqlDbType.Int)
                    Par01.Value = AnnoLettura
                    Par01.Direction = ParameterDirection.Input

                    Codice = "@I_P02"
                    Par02 = Cmd.Parameters.Add(Codice, SqlDbType.Int)
                    Par02.Value = MeseLettura
                    Par02.Direction = ParameterDirection.Input

                    Codice = "@I_P03"
                    Par03 = Cmd.Parameters.Add(Codice, SqlDbType.Int)
                    ' The enum is passed as its integer value.
                    Par03.Value = TipoProceduraLocale
                    Par03.Direction = ParameterDirection.Input

                    Codice = "@O_P04"
                    Par04 = Cmd.Parameters.Add(Codice, SqlDbType.Int)
                    ' Output only. Value stays unset until ExecuteNonQuery returns, and if LX001
                    ' never assigns @O_P04 it comes back as DBNull.
                    Par04.Direction = ParameterDirection.Output

                    QProgressivoLP = 3
                    Try
                        ' ExecuteNonQuery is enough because the result is read from the output
                        ' parameter; any result set LX001 produced would be discarded.
                        Cmd.ExecuteNonQuery()
                    Catch Err As Exception
                        'status: eccezione nella esecuzione della query
                        SwTornaSubito = True

                        StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                             Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                        pipe.Send(StringaErrore.ToString)
                    End Try


                    If SwTornaSubito = False Then
                        ' CInt throws if LX001 leaves @O_P04 as DBNull. The outer handler then
                        ' rolls back and returns -1.
                        Lt = CInt(Par04.Value)

                        ' A mismatch leads to the Else far below, which rolls back and returns
                        ' -3.
                        If Lt = (DatePart(DateInterval.Year, DataLettura) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                            'verifico se la configurazione e' in aggiornamento
                            StringaSQL = "select InAggiornamento from Configurazione"
                            ' Step 4 reads Configurazione without a filter; only the first row
                            ' returned is looked at.
                            Cmd = New SqlCommand(StringaSQL, Conn)
                            Cmd.Transaction = Transazione

                            QProgressivoLP = 4
                            Try
                                rdr = Cmd.ExecuteReader
                            Catch Err As Exception
                                'status: eccezione in lettura
                                SwTornaSubito = True

                                StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                     Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                pipe.Send(StringaErrore.ToString)
                            End Try

                            If SwTornaSubito = False Then
                                With rdr
                                    If .HasRows Then
                                        .Read()
                                        ' Only the first row's flag counts. GetBoolean needs a bit
                                        ' column, and a NULL value throws, so the outer handler
                                        ' returns -1.
                                        InAggiornamento = .GetBoolean(0)
                                    Else
                                        ' An empty Configurazione table is treated as under
                                        ' update, so the call returns -4.
                                        InAggiornamento = True
                                    End If
                                    .Close()
                                End With

                                ' The organization, ticket and group checks all run only while the
                                ' configuration is not flagged as under update.
                                If InAggiornamento = False Then

                                    ' The variable is reset before each lookup, so that a
                                    ' query returning no row cannot pass the equality test
                                    ' through a value left over from an earlier read. The same
                                    ' reset precedes every later lookup that reuses this
                                    ' variable.
                                    SIDOrganizzazioneStorico = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                    ' HomeServer, TicketServerModifica and
                                    ' TicketServerLavorazione are read with GetString, so a
                                    ' NULL in any of them throws and the call returns -1.
                                    ' AttivaLogChiamate becomes SwLog, which controls the
                                    ' change counter and every log row written below.
                                    StringaSQL = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate, TicketServerLavorazione"
                                    ' The five columns are consumed by position in this order,
                                    ' with Count as the index.
                                    StringaSQL += " from Organizzazioni"
                                    ' SqlGuid.ToString returns the text "Null" for a NULL
                                    ' value. A NULL SIDOrganizzazione therefore produces the
                                    ' literal 'Null' here, which cannot be converted to
                                    ' uniqueidentifier. Step 5 then throws and the call
                                    ' returns -1.
                                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    Cmd = New SqlCommand(StringaSQL, Conn)
                                    Cmd.Transaction = Transazione

                                    QProgressivoLP = 5
                                    Try
                                        rdr = Cmd.ExecuteReader
                                    Catch Err As Exception
                                        'status: eccezione in lettura
                                        SwTornaSubito = True

                                        StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                             Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                        pipe.Send(StringaErrore.ToString)
                                    End Try

                                    If SwTornaSubito = False Then
                                        With rdr
                                            If .HasRows Then
                                                .Read()
                                                ' Count walks the five columns 0 to 4:
                                                ' SIDOrganizzazione, HomeServer,
                                                ' TicketServerModifica, AttivaLogChiamate,
                                                ' TicketServerLavorazione.
                                                Count = 0
                                                SIDOrganizzazioneStorico = .GetGuid(Count)
                                                Count += 1
                                                ' Example: a stored " srv01 " becomes "SRV01" and
                                                ' matches an @@servername of "srv01" after the same
                                                ' treatment.
                                                SQLServerInstance = .GetString(Count).Trim.ToUpper
                                                Count += 1
                                                TicketServerModifica = .GetString(Count).Trim.ToUpper
                                                Count += 1
                                                ' GetBoolean needs a bit column; a NULL
                                                ' AttivaLogChiamate also throws and gives -1.
                                                SwLog = .GetBoolean(Count)
                                                Count += 1
                                                TicketServerLavorazione = .GetString(Count).Trim.ToUpper
                                            End If
                                            .Close()
                                        End With

                                        ' No organization row, or a row for another
                                        ' organization, rolls back with -5.
                                        If SIDOrganizzazioneStorico = SIDOrganizzazione Then

                                            'verifica diritti esecuzione
                                            If SQLServerInstance.Trim.ToUpper = Origine_ServerName.Trim.ToUpper Or SQLServerInstance.Trim = "" Then

                                                ' TipoProceduraLocale keeps its assigned value, so
                                                ' only the first Case runs here; the other Cases are
                                                ' not reached in this procedure.
                                                Select Case TipoProceduraLocale
                                                    Case TipoProcedura.SPChiamataAssegnaNelMioGruppo
                                                        ' CType to Byte() throws on a NULL SqlBinary, and
                                                        ' the conversions of SIDOperatoreAssegnato below
                                                        ' would fail, so NULL is replaced here first. From
                                                        ' here on, an operator whose BinaryToString form is
                                                        ' "00" means that no operator is named. In that case
                                                        ' the membership test only filters by organization,
                                                        ' and SIDOperatoreAssegnato is written as NULL.
                                                        If SIDOperatoreAssegnato.IsNull Then
                                                            SIDOperatoreAssegnato = Funzioni_di_conversione.StringToBinary("0x")
                                                        Else
                                                        End If
                                                    ' Empty Case: these kinds keep the requested
                                                    ' operator exactly as passed.
                                                    Case TipoProcedura.SPChiamataAssegnaAMe, TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo

                                                    Case TipoProcedura.SPChiamataMiaAssegnaAMeNelMioGruppo
                                                        ' This kind always assigns the ticket to the caller.
                                                        ' The caller's SID replaces whatever operator was
                                                        ' passed, before any check reads it.
                                                        OpNT = SIDOpNT
                                                        SIDOperatoreAssegnato = OpNT
                                                End Select


                                                SIDOrganizzazioneStorico = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                ' One row per ticket, keyed by organization, call
                                                ' type, year and number. The suser_sname columns
                                                ' turn stored SIDs into account names for the
                                                ' notification. The last column is the status as it
                                                ' was before anything changed, so that it can be
                                                ' compared with the status after the update.
                                                StringaSQL = "select SIDOrganizzazione, SIDOperatorePrimaAssegnazione, suser_sname(SIDOperatorePrimaAssegnazione),"
                                                StringaSQL += "   DataPrimaAssegnazione, DataAssegnazioneCorrente, DataLavorazioneCorrente,"
                                                StringaSQL += "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                StringaSQL += "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                StringaSQL += "   SIDOperatoreAssegnato, suser_sname(SIDOperatoreAssegnato), SIDOperatoreAssegnazione, suser_sname(SIDOperatoreAssegnazione),"
                                                StringaSQL += "   SIDSospensione, UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoLavorazione,"
                                                StringaSQL += "   UltimoProgressivoModifica, suser_sname(SIDOperatoreModifica), DataModifica,"
                                                ' The status is computed by the function from the
                                                ' row's own key columns rather than read from a
                                                ' stored column. It is the last of the 23 columns
                                                ' and is read with GetByte.
                                                StringaSQL += "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                StringaSQL += " from StoricoChiamate"
                                                ' The key parts are written as literals. SqlInt16
                                                ' and SqlInt32 give the text "Null" when they are
                                                ' NULL, so a NULL year or number compares the column
                                                ' with NULL. While ANSI_NULLS is on that matches no
                                                ' row, which then leads to -86.
                                                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                ' A NULL SIDTipoChiamata becomes the quoted text
                                                ' 'Null', which cannot be converted to
                                                ' uniqueidentifier, so step 6 throws and the result
                                                ' is -1.
                                                StringaSQL += "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                StringaSQL += "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                StringaSQL += "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                Cmd = New SqlCommand(StringaSQL, Conn)
                                                Cmd.Transaction = Transazione

                                                QProgressivoLP = 6
                                                Try
                                                    rdr = Cmd.ExecuteReader
                                                Catch Err As Exception
                                                    'status: eccezione in lettura
                                                    SwTornaSubito = True

                                                    StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                         Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                    pipe.Send(StringaErrore.ToString)
                                                End Try

                                                If SwTornaSubito = False Then
                                                    With rdr
                                                        If .HasRows Then
                                                            .Read()
                                                            ' Count runs from 0 to 22 here, across 23 columns,
                                                            ' in the order of the SELECT list above.
                                                            Count = 0
                                                            ' No fallback is needed: a row matched by the WHERE
                                                            ' clause has this column equal to the organization
                                                            ' passed in, so it is not NULL.
                                                            SIDOrganizzazioneStorico = .GetGuid(Count)
                                                            Count += 1

                                                            ' Nullable columns are read inside Try blocks, so a
                                                            ' NULL gives a fixed value instead of ending the
                                                            ' call. SIDs get the binary parsed from "0x", names
                                                            ' get "---\---", dates get DATA_DUMMY, and the
                                                            ' suspension gets GUID_NULLO.
                                                            Try
                                                                SIDOperatorePrimaAssegnazioneNT = CType(.GetValue(Count), Byte())
                                                            Catch E As Exception
                                                                SIDOperatorePrimaAssegnazioneNT = Funzioni_di_conversione.StringToBinary("0x")
                                                            End Try
                                                            Count += 1

                                                            Try
                                                                ' suser_sname returns NULL for a SID it cannot
                                                                ' resolve to a name, and that case also takes the
                                                                ' "---\---" fallback.
                                                                SIDOperatorePrimaAssegnazione = .GetString(Count).Trim
                                                            Catch E As Exception
                                                                SIDOperatorePrimaAssegnazione = "---\---"
                                                            End Try
                                                            Count += 1

                                                            Try
                                                                ' GetDateTime returns a DateTime, which widens to
                                                                ' SqlDateTime on assignment. The comparisons with
                                                                ' DATA_DUMMY below are therefore made between
                                                                ' SqlDateTime values.
                                                                DataPrimaAssegnazione = .GetDateTime(Count)
                                                            Catch E As Exception
                                                                DataPrimaAssegnazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try
                                                            Count += 1

                                                            Try
                                                                DataAssegnazioneCorrente = .GetDateTime(Count)
                                                            Catch E As Exception
                                                                DataAssegnazioneCorrente = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try
                                                            Count += 1

                                                            Try
                                                                ' A working date that is set means a work period is
                                                                ' open. That is what lets step 18 run, and what
                                                                ' produces the log row showing the date cleared.
                                                                DataLavorazioneCorrente = .GetDateTime(Count)
                                                            Catch E As Exception
                                                                DataLavorazioneCorrente = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                            End Try
                                                            Count += 1

                                                            ' These six GUIDs, the three counters, DataModifica
                                                            ' and the status are read with no fallback. A NULL
                                                            ' in any of them throws and the call ends with -1.
                                                            SIDTipoProblema1 = .GetGuid(Count) : Count += 1
                                                            SIDTipoProblema2 = .GetGuid(Count) : Count += 1
                                                            SIDTipoProblema3 = .GetGuid(Count) : Count += 1

                                                            TipoGruppoSupporto1 = .GetGuid(Count) : Count += 1
                                                            TipoGruppoSupporto2 = .GetGuid(Count) : Count += 1
                                                            GruppoSupporto = .GetGuid(Count) : Count += 1

                                                            Try
                                                                SIDOperatoreAssegnatoNT = CType(.GetValue(Count), Byte())
                                                            Catch E As Exception
                                                                SIDOperatoreAssegnatoNT = Funzioni_di_conversione.StringToBinary("0x")
                                                            End Try
                                                            Count += 1

                                                            Try
                                                                WN1 = .GetString(Count).Trim
                                                            Catch E As Exception
                                                                WN1 = "---\---"
                                                            End Try
                                                            Count += 1

                                                            Try
                                                                SIDOperatoreAssegnazione = CType(.GetValue(Count), Byte())
                                                            Catch E As Exception
                                                                SIDOperatoreAssegnazione = Nothing
                                                            End Try
                                                            Count += 1

                                                            Try
                                                                WN2 = .GetString(Count).Trim
                                                            Catch E As Exception
                                                                WN2 = "---\---"
                                                            End Try
                                                            Count += 1

                                                            Try
                                                                SIDSospensione = .GetGuid(Count)
                                                            Catch E As Exception
                                                                SIDSospensione = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                            End Try
                                                            Count += 1

                                                            ProgressivoLogStatoEAssegnazioni = .GetInt32(Count)
                                                            Count += 1

                                                            ProgressivoLavorazione = .GetInt32(Count)
                                                            Count += 1

                                                            ProgressivoModifica = .GetInt32(Count)
                                                            Count += 1

                                                            Try
                                                                WN3 = .GetString(Count).Trim
                                                            Catch E As Exception
                                                                WN3 = "---\---"
                                                            End Try
                                                            Count += 1

                                                            WD3 = .GetDateTime(Count)
                                                            Count += 1

                                                            ' GetByte requires FNTicketStatus to return tinyint.
                                                            ' Any other integer type makes the typed getter
                                                            ' throw InvalidCastException, and the outer handler
                                                            ' returns -1.
                                                            StatoCorrente = CType(.GetByte(Count), StatusChiamata)
                                                        End If
                                                        ' With no ticket row, every field keeps its initial
                                                        ' value and SIDOrganizzazioneStorico stays reset, so
                                                        ' the next test fails with -86.
                                                        .Close()
                                                    End With

                                                    ' Both branches make the same three assignments, so
                                                    ' the procedure kind changes nothing here: the
                                                    ' target groups always equal the ticket's current
                                                    ' groups.
                                                    Select Case TipoProceduraLocale
                                                        Case TipoProcedura.SPChiamataAssegnaNelMioGruppo

                                                            ' Because each target equals the current group,
                                                            ' steps 8 to 10 verify that the ticket's own groups
                                                            ' still exist in the organization's group tables.
                                                            ' The authorization tests also run against those
                                                            ' same groups.
                                                            SIDTipoGruppoSupporto1 = TipoGruppoSupporto1
                                                            SIDTipoGruppoSupporto2 = TipoGruppoSupporto2
                                                            SIDGruppoSupporto = GruppoSupporto
                                                        Case TipoProcedura.SPChiamataAssegnaAMe, TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo, TipoProcedura.SPChiamataMiaAssegnaAMeNelMioGruppo
                                                            SIDTipoGruppoSupporto1 = TipoGruppoSupporto1
                                                            SIDTipoGruppoSupporto2 = TipoGruppoSupporto2
                                                            SIDGruppoSupporto = GruppoSupporto
                                                    End Select

                                                    ' The ticket must exist for this organization;
                                                    ' otherwise the result is -86.
                                                    If SIDOrganizzazioneStorico = SIDOrganizzazione Then

                                                        ' Only the nine open states listed can be
                                                        ' reassigned. Any other status, including
                                                        ' INDEFINITO, returns -363.
                                                        If (StatoCorrente = StatusChiamata.APERTA Or StatoCorrente = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Or StatoCorrente = StatusChiamata.APERTA_APPROVATA Or _
                                                            StatoCorrente = StatusChiamata.APERTA_ASSEGNATA Or StatoCorrente = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or StatoCorrente = StatusChiamata.APERTA_APPROVATA_ASSEGNATA Or _
                                                            StatoCorrente = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE Or StatoCorrente = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Or _
                                                            StatoCorrente = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE) Then

                                                            'leggo i gruppi supporto dell'oggetto della chiamata
                                                            StringaSQL = "select dbo.FNTicketObjectTipoGruppoSupporto1('" & SIDOrganizzazione.ToString & "', '" & SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & "),"
                                                            ' Three scalar functions of the ticket key give the
                                                            ' predefined group of the ticket's object at each
                                                            ' level. A SELECT without FROM returns exactly one
                                                            ' row, so the three values are always read, in this
                                                            ' order.
                                                            StringaSQL = StringaSQL & " dbo.FNTicketObjectTipoGruppoSupporto2('" & SIDOrganizzazione.ToString & "', '" & SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & "),"
                                                            StringaSQL = StringaSQL & " dbo.FNTicketObjectGruppoSupporto('" & SIDOrganizzazione.ToString & "', '" & SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ")"

                                                            Cmd = New SqlCommand(StringaSQL, Conn)
                                                            Cmd.Transaction = Transazione

                                                            QProgressivoLP = 7
                                                            Try
                                                                rdr = Cmd.ExecuteReader
                                                            Catch Err As Exception
                                                                'status: eccezione in lettura
                                                                SwTornaSubito = True

                                                                StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                     Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                pipe.Send(StringaErrore.ToString)
                                                            End Try

                                                            If SwTornaSubito = False Then
                                                                With rdr
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        Count = 0
                                                                        ' GetGuid throws if a function returns NULL, and the
                                                                        ' call ends with -1.
                                                                        SIDOpGS1 = .GetGuid(Count)
                                                                        Count += 1
                                                                        SIDOpGS2 = .GetGuid(Count)
                                                                        Count += 1
                                                                        SIDOpGS = .GetGuid(Count)
                                                                    End If
                                                                    .Close()
                                                                End With

                                                                ' For
                                                                ' SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo,
                                                                ' the ticket must currently be assigned to the
                                                                ' caller; otherwise -88. And does not short-circuit,
                                                                ' so both comparisons run whatever the procedure
                                                                ' kind.
                                                                If TipoProceduraLocale = TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo And _
                                                                      Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnatoNT) <> Funzioni_di_conversione.BinaryToString(SIDOpNT) Then
                                                                    ' With TipoProceduraLocale as assigned above,
                                                                    ' neither the -88 nor the -275 branch can fire; only
                                                                    ' -386 and the clock test apply. No statement built
                                                                    ' in this procedure has changed data yet at these
                                                                    ' exits.
                                                                    Transazione.Rollback()
                                                                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 88
                                                                ElseIf SIDOperatoreAssegnatoNT = SIDOperatoreAssegnato Then
                                                                    Transazione.Rollback()
                                                                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 386
                                                                ElseIf TipoProceduraLocale = TipoProcedura.SPChiamataAssegnaAMe And _
                                                                      Funzioni_di_conversione.BinaryToString(SIDOpNT) <> Funzioni_di_conversione.BinaryToString(CType(SIDOperatoreAssegnato, Byte())) Then
                                                                    Transazione.Rollback()
                                                                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 275
                                                                ElseIf DataLettura >= WD3 Then

                                                                    ' A ticket under an administrative suspension, or
                                                                    ' under a suspension for reopening, cannot be
                                                                    ' reassigned, and the Else of this test returns -95.
                                                                    ' Any other suspension, or none, does not block the
                                                                    ' call.
                                                                    If SIDSospensione <> AAA_Funzioni_Visual_Basic.GUID_SOSPENSIONE_AMMINISTRATIVA And SIDSospensione <> AAA_Funzioni_Visual_Basic.GUID_SOSPENSIONE_RIAPERTURA_TICKET Then

                                                                        SIDOrganizzazioneStorico = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                        ' The target type-1 group must exist in this
                                                                        ' organization; otherwise -187.
                                                                        StringaSQL = "select SIDOrganizzazione"
                                                                        ' Step 8 checks the type-1 group alone, and steps 9
                                                                        ' and 10 each add one level. The first level that is
                                                                        ' missing therefore picks the code: -187, -188 or
                                                                        ' -51.
                                                                        StringaSQL += " from TipiGruppoSupporto1"
                                                                        StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                        StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                        Cmd.Transaction = Transazione

                                                                        QProgressivoLP = 8
                                                                        Try
                                                                            rdr = Cmd.ExecuteReader
                                                                        Catch Err As Exception
                                                                            'status: eccezione in lettura
                                                                            SwTornaSubito = True

                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                            pipe.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        If SwTornaSubito = False Then
                                                                            With rdr
                                                                                If .HasRows Then
                                                                                    .Read()
                                                                                    SIDOrganizzazioneStorico = .GetGuid(0)
                                                                                End If
                                                                                .Close()
                                                                            End With

                                                                            'qui controllo che il tipo gruppo supporto 1 sia valido
                                                                            If SIDOrganizzazioneStorico = SIDOrganizzazione Then

                                                                                SIDOrganizzazioneStorico = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                                ' The target type-2 group must exist under that
                                                                                ' type-1 group; otherwise -188.
                                                                                StringaSQL = "select SIDOrganizzazione"
                                                                                StringaSQL += " from TipiGruppoSupporto2"
                                                                                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                StringaSQL += "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                Cmd.Transaction = Transazione

                                                                                QProgressivoLP = 9
                                                                                Try
                                                                                    rdr = Cmd.ExecuteReader
                                                                                Catch Err As Exception
                                                                                    'status: eccezione in lettura
                                                                                    SwTornaSubito = True

                                                                                    StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                        Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                If SwTornaSubito = False Then
                                                                                    With rdr
                                                                                        If .HasRows Then
                                                                                            .Read()
                                                                                            SIDOrganizzazioneStorico = .GetGuid(0)
                                                                                        End If
                                                                                        .Close()
                                                                                    End With

                                                                                    'qui controllo che il tipo gruppo supporto 2 sia valido
                                                                                    If SIDOrganizzazioneStorico = SIDOrganizzazione Then

                                                                                        SIDOrganizzazioneStorico = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                                        ' The target support group must exist under both
                                                                                        ' group types; otherwise -51.
                                                                                        StringaSQL = "select SIDOrganizzazione"
                                                                                        StringaSQL += " from GruppiSupporto"
                                                                                        StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                        StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                        StringaSQL += "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                        StringaSQL += "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                        Cmd.Transaction = Transazione

                                                                                        QProgressivoLP = 10
                                                                                        Try
                                                                                            rdr = Cmd.ExecuteReader
                                                                                        Catch Err As Exception
                                                                                            'status: eccezione in lettura
                                                                                            SwTornaSubito = True

                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                        End Try

                                                                                        If SwTornaSubito = False Then
                                                                                            With rdr
                                                                                                If .HasRows Then
                                                                                                    .Read()
                                                                                                    SIDOrganizzazioneStorico = .GetGuid(0)
                                                                                                End If
                                                                                                .Close()
                                                                                            End With

                                                                                            'qui controllo che il gruppo supporto sia valido
                                                                                            If SIDOrganizzazioneStorico = SIDOrganizzazione Then

                                                                                                ' A SELECT with no FROM always returns exactly one
                                                                                                ' row, so the HasRows test passes. A NULL result
                                                                                                ' makes GetBoolean throw, which gives -1.
                                                                                                StringaSQL = "select dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione("
                                                                                                ' Only the organization and the three problem types
                                                                                                ' are passed. The bit result goes to swAutorizzato1,
                                                                                                ' which takes part in all three level tests.
                                                                                                StringaSQL += "'" & SIDOrganizzazione.ToString & "',"
                                                                                                StringaSQL += "'" & SIDTipoProblema1.ToString & "',"
                                                                                                StringaSQL += "'" & SIDTipoProblema2.ToString & "',"
                                                                                                StringaSQL += "'" & SIDTipoProblema3.ToString & "')"
                                                                                                Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                Cmd.Transaction = Transazione

                                                                                                QProgressivoLP = 11
                                                                                                Try
                                                                                                    rdr = Cmd.ExecuteReader
                                                                                                Catch Err As Exception
                                                                                                    'status: eccezione in lettura
                                                                                                    SwTornaSubito = True

                                                                                                    StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                        Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                                End Try

                                                                                                If SwTornaSubito = False Then
                                                                                                    With rdr
                                                                                                        If .HasRows Then
                                                                                                            .Read()
                                                                                                            swAutorizzato1 = .GetBoolean(0)
                                                                                                        End If
                                                                                                        .Close()
                                                                                                    End With

                                                                                                    SIDOrganizzazioneStorico = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                                                    ' The FROM clause yields one row for the target
                                                                                                    ' type-1 group, which has already been shown to
                                                                                                    ' exist. Only the type-1 group is passed; the type-2
                                                                                                    ' and support group arguments are GUID_NULLO. The
                                                                                                    ' next two calls each fill in one more level.
                                                                                                    StringaSQL = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                    StringaSQL += "'" & SIDOrganizzazione.ToString & "',"
                                                                                                    StringaSQL += "'" & SIDTipoProblema1.ToString & "',"
                                                                                                    StringaSQL += "'" & SIDTipoProblema2.ToString & "',"
                                                                                                    StringaSQL += "'" & SIDTipoProblema3.ToString & "',"
                                                                                                    StringaSQL += "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                    StringaSQL += "'" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "',"
                                                                                                    StringaSQL += "'" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "')"
                                                                                                    StringaSQL += " from TipiGruppoSupporto1"
                                                                                                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                    StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                    Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                    Cmd.Transaction = Transazione

                                                                                                    QProgressivoLP = 12
                                                                                                    Try
                                                                                                        rdr = Cmd.ExecuteReader
                                                                                                    Catch Err As Exception
                                                                                                        'status: eccezione in lettura
                                                                                                        SwTornaSubito = True

                                                                                                        StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                            Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                                    End Try

                                                                                                    If SwTornaSubito = False Then

                                                                                                        With rdr
                                                                                                            If .HasRows Then
                                                                                                                .Read()
                                                                                                                ' This value is the left operand of the level-1 Or;
                                                                                                                ' when it is True, the group comparison for level 1
                                                                                                                ' no longer matters.
                                                                                                                swNecessitaApprovazione1 = .GetBoolean(0)
                                                                                                            End If
                                                                                                            .Close()
                                                                                                        End With

                                                                                                        ' And binds tighter than Or in Visual Basic, so this
                                                                                                        ' reads swNecessitaApprovazione1 Or (swAutorizzato1
                                                                                                        ' And target type-1 group = predefined type-1
                                                                                                        ' group). A True result from the level-1 function is
                                                                                                        ' enough on its own. Otherwise swAutorizzato1 must
                                                                                                        ' be True and the target must equal the object's
                                                                                                        ' predefined type-1 group. Example:
                                                                                                        ' swNecessitaApprovazione1 False, swAutorizzato1
                                                                                                        ' True and different groups gives False, which leads
                                                                                                        ' to the Else far below and returns -226. Neither
                                                                                                        ' operator short-circuits, so every operand is
                                                                                                        ' always evaluated.
                                                                                                        If swNecessitaApprovazione1 Or swAutorizzato1 And SIDTipoGruppoSupporto1 = SIDOpGS1 Then
                                                                                                            SIDOrganizzazioneStorico = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                                                            StringaSQL = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                            StringaSQL += "'" & SIDOrganizzazione.ToString & "',"
                                                                                                            StringaSQL += "'" & SIDTipoProblema1.ToString & "',"
                                                                                                            StringaSQL += "'" & SIDTipoProblema2.ToString & "',"
                                                                                                            StringaSQL += "'" & SIDTipoProblema3.ToString & "',"
                                                                                                            StringaSQL += "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                            ' Level 2 passes the type-2 group as well, with the
                                                                                                            ' support group still GUID_NULLO. The FROM on
                                                                                                            ' TipiGruppoSupporto2 yields the one row already
                                                                                                            ' found at step 9.
                                                                                                            StringaSQL += "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                            StringaSQL += "'" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "')"
                                                                                                            StringaSQL += " from TipiGruppoSupporto2"
                                                                                                            StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                            StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                            StringaSQL += "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                            Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                            Cmd.Transaction = Transazione

                                                                                                            QProgressivoLP = 13
                                                                                                            Try
                                                                                                                rdr = Cmd.ExecuteReader
                                                                                                            Catch Err As Exception
                                                                                                                'status: eccezione in lettura
                                                                                                                SwTornaSubito = True

                                                                                                                StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                    Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                                            End Try

                                                                                                            If SwTornaSubito = False Then

                                                                                                                With rdr
                                                                                                                    If .HasRows Then
                                                                                                                        .Read()
                                                                                                                        swNecessitaApprovazione2 = .GetBoolean(0)
                                                                                                                    End If
                                                                                                                    .Close()
                                                                                                                End With

                                                                                                                ' Same precedence as the level-1 test:
                                                                                                                ' swNecessitaApprovazione2 Or (swAutorizzato1 And
                                                                                                                ' target type-2 group = predefined type-2 group).
                                                                                                                ' The flag tested here is swAutorizzato1 from the
                                                                                                                ' first function. Failing returns -227.
                                                                                                                If swNecessitaApprovazione2 Or swAutorizzato1 And SIDTipoGruppoSupporto2 = SIDOpGS2 Then
                                                                                                                    SIDOrganizzazioneStorico = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                                                                    StringaSQL = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                                    StringaSQL += "'" & SIDOrganizzazione.ToString & "',"
                                                                                                                    StringaSQL += "'" & SIDTipoProblema1.ToString & "',"
                                                                                                                    StringaSQL += "'" & SIDTipoProblema2.ToString & "',"
                                                                                                                    StringaSQL += "'" & SIDTipoProblema3.ToString & "',"
                                                                                                                    StringaSQL += "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                    StringaSQL += "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                    ' Level 3 passes all three groups. Its result goes
                                                                                                                    ' to swAutorizzato2, which is the left operand of
                                                                                                                    ' the last test.
                                                                                                                    StringaSQL += "'" & SIDGruppoSupporto.ToString & "')"
                                                                                                                    StringaSQL += " from GruppiSupporto"
                                                                                                                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                    StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                    StringaSQL += "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                    StringaSQL += "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                                    Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                    Cmd.Transaction = Transazione

                                                                                                                    QProgressivoLP = 14
                                                                                                                    Try
                                                                                                                        rdr = Cmd.ExecuteReader
                                                                                                                    Catch Err As Exception
                                                                                                                        'status: eccezione in lettura
                                                                                                                        SwTornaSubito = True

                                                                                                                        StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                            Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                                                    End Try

                                                                                                                    If SwTornaSubito = False Then
                                                                                                                        With rdr
                                                                                                                            If .HasRows Then
                                                                                                                                .Read()
                                                                                                                                swAutorizzato2 = .GetBoolean(0)
                                                                                                                            End If
                                                                                                                            .Close()
                                                                                                                        End With

                                                                                                                        ' swAutorizzato2 Or (swAutorizzato1 And target
                                                                                                                        ' support group = predefined support group). Failing
                                                                                                                        ' returns -228.
                                                                                                                        If swAutorizzato2 Or swAutorizzato1 And SIDGruppoSupporto = SIDOpGS Then
                                                                                                                            SIDOrganizzazioneStorico = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                                                                            ' This checks that the requested operator belongs to
                                                                                                                            ' the target support group; if not, the result is
                                                                                                                            ' -277. When the operator's BinaryToString form is
                                                                                                                            ' "00", nothing beyond the organization filter is
                                                                                                                            ' added. In that case any GruppiSupportoOperatori
                                                                                                                            ' row of the organization satisfies the check.
                                                                                                                            StringaSQL = "select SIDOrganizzazione"
                                                                                                                            StringaSQL += " from GruppiSupportoOperatori"
                                                                                                                            StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                            Select Case TipoProceduraLocale
                                                                                                                                Case TipoProcedura.SPChiamataAssegnaNelMioGruppo
                                                                                                                                    If Funzioni_di_conversione.BinaryToString(CType(SIDOperatoreAssegnato, Byte())) <> "00" Then
                                                                                                                                        StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                                        StringaSQL += "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                                        StringaSQL += "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                                                        StringaSQL += "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(CType(SIDOperatoreAssegnato, Byte()))
                                                                                                                                    Else
                                                                                                                                    End If
                                                                                                                                Case TipoProcedura.SPChiamataAssegnaAMe, TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo
                                                                                                                                    StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                                    StringaSQL += "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                                    StringaSQL += "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                                                    StringaSQL += "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(CType(SIDOperatoreAssegnato, Byte()))
                                                                                                                                Case TipoProcedura.SPChiamataMiaAssegnaAMeNelMioGruppo
                                                                                                                                    StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                                    StringaSQL += "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                                    StringaSQL += "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                                                    StringaSQL += "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(CType(SIDOperatoreAssegnato, Byte()))
                                                                                                                                    ' For this kind SIDOperatoreAssegnato already holds
                                                                                                                                    ' the caller's SID. Both SIDOperatoreNT conditions
                                                                                                                                    ' therefore name the same bytes, and the query
                                                                                                                                    ' checks that the caller is in the target group.
                                                                                                                                    StringaSQL += "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SIDOpNT)
                                                                                                                            End Select

                                                                                                                            Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                            Cmd.Transaction = Transazione

                                                                                                                            QProgressivoLP = 15
                                                                                                                            Try
                                                                                                                                rdr = Cmd.ExecuteReader
                                                                                                                            Catch Err As Exception
                                                                                                                                'status: eccezione in lettura
                                                                                                                                SwTornaSubito = True

                                                                                                                                StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                    Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                                                            End Try

                                                                                                                            If SwTornaSubito = False Then
                                                                                                                                With rdr
                                                                                                                                    If .HasRows Then
                                                                                                                                        .Read()
                                                                                                                                        SIDOrganizzazioneStorico = .GetGuid(0)
                                                                                                                                    End If
                                                                                                                                    .Close()
                                                                                                                                End With

                                                                                                                                If SIDOrganizzazioneStorico = SIDOrganizzazione Then

                                                                                                                                    SIDOrganizzazioneStorico = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                                                                                    ' The caller must belong to the target support
                                                                                                                                    ' group; otherwise -276. For this procedure kind the
                                                                                                                                    ' filter includes the caller's SID. The other kinds
                                                                                                                                    ' add no condition beyond the organization.
                                                                                                                                    StringaSQL = "select SIDOrganizzazione"
                                                                                                                                    StringaSQL += " from GruppiSupportoOperatori"
                                                                                                                                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                    Select Case TipoProceduraLocale
                                                                                                                                        Case TipoProcedura.SPChiamataAssegnaNelMioGruppo
                                                                                                                                            StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                                            StringaSQL += "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                                            StringaSQL += "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                                                            ' Only this Case adds filters, so for this procedure
                                                                                                                                            ' kind the caller must be in the same three groups
                                                                                                                                            ' as the target. The SID used is the one read at
                                                                                                                                            ' step 1, or its fallback.
                                                                                                                                            StringaSQL += "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(SIDOpNT)
                                                                                                                                    End Select

                                                                                                                                    Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                    Cmd.Transaction = Transazione

                                                                                                                                    QProgressivoLP = 16
                                                                                                                                    Try
                                                                                                                                        rdr = Cmd.ExecuteReader
                                                                                                                                    Catch Err As Exception
                                                                                                                                        'status: eccezione in lettura
                                                                                                                                        SwTornaSubito = True

                                                                                                                                        StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                            Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                                                                    End Try

                                                                                                                                    If SwTornaSubito = False Then
                                                                                                                                        With rdr
                                                                                                                                            If .HasRows Then
                                                                                                                                                .Read()
                                                                                                                                                SIDOrganizzazioneStorico = .GetGuid(0)
                                                                                                                                            End If
                                                                                                                                            .Close()
                                                                                                                                        End With

                                                                                                                                        If SIDOrganizzazioneStorico = SIDOrganizzazione Then

                                                                                                                                            'verifico se c'e' qualcosa da modificare
                                                                                                                                            SwModifica = False
                                                                                                                                            ' SwModifica becomes True when a group or the
                                                                                                                                            ' operator changes, or when the ticket already has a
                                                                                                                                            ' current assignment date. In that last case the
                                                                                                                                            ' record is rewritten even with the same groups and
                                                                                                                                            ' operator, which refreshes the assignment date.
                                                                                                                                            ' When nothing applies, the call returns -93 and
                                                                                                                                            ' writes nothing.
                                                                                                                                            If TipoGruppoSupporto1 <> SIDTipoGruppoSupporto1 Then
                                                                                                                                                ' Worked example: with this procedure kind the three
                                                                                                                                                ' group tests compare equal values, since the
                                                                                                                                                ' targets were copied from the ticket. SwModifica
                                                                                                                                                ' therefore depends on the current assignment date
                                                                                                                                                ' and the operator. For a ticket with no current
                                                                                                                                                ' assignment date and a different requested
                                                                                                                                                ' operator, the operator test alone sets it True.
                                                                                                                                                SwModifica = True
                                                                                                                                            End If
                                                                                                                                            If TipoGruppoSupporto2 <> SIDTipoGruppoSupporto2 Then
                                                                                                                                                SwModifica = True
                                                                                                                                            End If
                                                                                                                                            If GruppoSupporto <> SIDGruppoSupporto Then
                                                                                                                                                SwModifica = True
                                                                                                                                            End If
                                                                                                                                            If DataAssegnazioneCorrente <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                                                                                SwModifica = True
                                                                                                                                            End If
                                                                                                                                            If Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnatoNT) <> Funzioni_di_conversione.BinaryToString(CType(SIDOperatoreAssegnato, Byte())) Then
                                                                                                                                                ' The operators are compared through their
                                                                                                                                                ' BinaryToString forms, so two distinct arrays
                                                                                                                                                ' holding the same bytes count as equal.
                                                                                                                                                SwModifica = True
                                                                                                                                            End If

                                                                                                                                            ' When False, no statement built in this procedure
                                                                                                                                            ' has changed data yet, so the -93 rollback discards
                                                                                                                                            ' only reads.
                                                                                                                                            If SwModifica Then

                                                                                                                                                ' With logging off, ProgressivoModifica is not
                                                                                                                                                ' advanced, and UltimoProgressivoModifica is written
                                                                                                                                                ' back with its current value. With logging on, the
                                                                                                                                                ' new value keys the StoricoChiamateLogModifiche row
                                                                                                                                                ' and every field row below. For example, a stored
                                                                                                                                                ' 12 becomes 13 for all of them.
                                                                                                                                                If SwLog Then
                                                                                                                                                    ProgressivoModifica += 1
                                                                                                                                                End If

                                                                                                                                                StringaSQL = "update StoricoChiamate"
                                                                                                                                                ' SIDOperatoreAssegnazione records the caller as the
                                                                                                                                                ' one who made this assignment.
                                                                                                                                                ' DataLavorazioneCorrente is cleared, and the
                                                                                                                                                ' matching work period row is closed further down.
                                                                                                                                                StringaSQL += " set SIDOperatoreAssegnazione = " & Funzioni_di_conversione.BinaryToSQLString(SIDOpNT) & ","
                                                                                                                                                ' The working date is cleared on every update,
                                                                                                                                                ' whether or not it was set. Step 18 and its log row
                                                                                                                                                ' act only when it was set before.
                                                                                                                                                StringaSQL += "   DataLavorazioneCorrente = null,"
                                                                                                                                                ' The group columns are rewritten only for this
                                                                                                                                                ' procedure kind. With the targets copied from the
                                                                                                                                                ' ticket, they receive the values they already hold.
                                                                                                                                                Select Case TipoProceduraLocale
                                                                                                                                                    Case TipoProcedura.SPChiamataAssegnaNelMioGruppo
                                                                                                                                                        StringaSQL += "   SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                                                        StringaSQL += "   SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                                                        StringaSQL += "   SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "',"
                                                                                                                                                        ' A "00" form means no operator.
                                                                                                                                                        ' SIDOperatoreAssegnato is then set to NULL, which
                                                                                                                                                        ' leaves the ticket in the group without an
                                                                                                                                                        ' operator.
                                                                                                                                                        If Funzioni_di_conversione.BinaryToString(CType(SIDOperatoreAssegnato, Byte())) <> "00" Then
                                                                                                                                                            StringaSQL += "   SIDOperatoreAssegnato = " & Funzioni_di_conversione.BinaryToSQLString(CType(SIDOperatoreAssegnato, Byte())) & ","
                                                                                                                                                        Else
                                                                                                                                                            StringaSQL += "   SIDOperatoreAssegnato = null,"
                                                                                                                                                        End If
                                                                                                                                                    Case TipoProcedura.SPChiamataAssegnaAMe, TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo, TipoProcedura.SPChiamataMiaAssegnaAMeNelMioGruppo
                                                                                                                                                        ' These kinds always write an operator, never NULL.
                                                                                                                                                        StringaSQL += "   SIDOperatoreAssegnato = " & Funzioni_di_conversione.BinaryToSQLString(CType(SIDOperatoreAssegnato, Byte())) & ","
                                                                                                                                                End Select

                                                                                                                                                ' The first assignment is recorded only when the
                                                                                                                                                ' ticket has none yet and an operator is named.
                                                                                                                                                ' SIDOperatorePrimaAssegnazione receives the
                                                                                                                                                ' caller's SID, not the assigned operator's.
                                                                                                                                                If DataPrimaAssegnazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY _
                                                                                                                                                And Funzioni_di_conversione.BinaryToString(CType(SIDOperatoreAssegnato, Byte())) <> "00" Then
                                                                                                                                                    ' Example: a ticket never assigned before, with
                                                                                                                                                    ' DataPrimaAssegnazione read as DATA_DUMMY, and a
                                                                                                                                                    ' named operator receives both first-assignment
                                                                                                                                                    ' columns now. An assignment with no operator leaves
                                                                                                                                                    ' them as they are, so a later call with a named
                                                                                                                                                    ' operator can still set them.
                                                                                                                                                    StringaSQL += "   DataPrimaAssegnazione = " & Funzioni_di_conversione.TimeToSQLString(DataLettura) & ","
                                                                                                                                                    StringaSQL += "   SIDOperatorePrimaAssegnazione = " & Funzioni_di_conversione.BinaryToSQLString(SIDOpNT) & ","
                                                                                                                                                End If

                                                                                                                                                ' Every successful update sets this, so on any later
                                                                                                                                                ' call for the same ticket the date test alone makes
                                                                                                                                                ' SwModifica True.
                                                                                                                                                StringaSQL += "   DataAssegnazioneCorrente = " & Funzioni_di_conversione.TimeToSQLString(DataLettura) & ","
                                                                                                                                                ' A later call whose clock reads earlier than this
                                                                                                                                                ' value stops with -96; an equal time passes, since
                                                                                                                                                ' that test uses >=.
                                                                                                                                                StringaSQL += "   DataModifica = " & Funzioni_di_conversione.TimeToSQLString(DataLettura) & ","
                                                                                                                                                StringaSQL += "   SIDOperatoreModifica = " & Funzioni_di_conversione.BinaryToSQLString(SIDOpNT) & ","
                                                                                                                                                ' Every piece of the SET list above ends with a
                                                                                                                                                ' comma, and this last one must not. A new column
                                                                                                                                                ' therefore has to be appended before this piece,
                                                                                                                                                ' with its own trailing comma. Otherwise the
                                                                                                                                                ' statement fails at step 17 and the call returns
                                                                                                                                                ' -1.
                                                                                                                                                StringaSQL += "   UltimoProgressivoModifica = " & ProgressivoModifica
                                                                                                                                                ' The WHERE clause uses the same key literals as the
                                                                                                                                                ' ticket read, so it targets the row read at step 6.
                                                                                                                                                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                StringaSQL += "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                StringaSQL += "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                StringaSQL += "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                Cmd.Transaction = Transazione

                                                                                                                                                ' Step 17 runs the first statement text in this
                                                                                                                                                ' procedure that changes data.
                                                                                                                                                QProgressivoLP = 17
                                                                                                                                                Try
                                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                                Catch Err As Exception
                                                                                                                                                    'status: eccezione nella esecuzione della query
                                                                                                                                                    SwTornaSubito = True

                                                                                                                                                    StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                         Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                                                                                End Try

                                                                                                                                                ' From here on the ticket row has changed inside the
                                                                                                                                                ' transaction. Every later failure ends in a
                                                                                                                                                ' rollback, either in an Else below or after the
                                                                                                                                                ' notification test.
                                                                                                                                                If SwTornaSubito = False Then

                                                                                                                                                    ' The work period close, the work log, every log row
                                                                                                                                                    ' and the commit run only when
                                                                                                                                                    ' TicketServerLavorazione names this server. Unlike
                                                                                                                                                    ' the HomeServer test, a blank value does not pass
                                                                                                                                                    ' here. Any other value makes the Else branch roll
                                                                                                                                                    ' back the ticket update just made and return -302.
                                                                                                                                                    If TicketServerLavorazione.Trim.ToUpper = Origine_ServerName.Trim.ToUpper Then
                                                                                                                                                        'chiudo il periodo di lavorazione corrente
                                                                                                                                                        StringaSQL = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                                                        ' This closes the period whose number is the
                                                                                                                                                        ' ticket's UltimoProgressivoLavorazione. If that row
                                                                                                                                                        ' does not exist, the update changes nothing, raises
                                                                                                                                                        ' no error, and the call goes on.
                                                                                                                                                        StringaSQL += "   set DataFineLavorazione = " & Funzioni_di_conversione.TimeToSQLString(DataLettura)
                                                                                                                                                        ' The end time set just above is DataLettura, so the
                                                                                                                                                        ' closed period ends exactly at the ticket's new
                                                                                                                                                        ' DataModifica.
                                                                                                                                                        StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                        StringaSQL += "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                        StringaSQL += "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                        StringaSQL += "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                        StringaSQL += "   and ProgressivoLavorazione = " & ProgressivoLavorazione.ToString
                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                        QProgressivoLP = 18
                                                                                                                                                        Try
                                                                                                                                                            ' The close runs only when the ticket had a working
                                                                                                                                                            ' date. When it is skipped, QProgressivoLP is still
                                                                                                                                                            ' 18 but nothing executes, so no step-18 message can
                                                                                                                                                            ' arise.
                                                                                                                                                            If DataLavorazioneCorrente <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then Cmd.ExecuteNonQuery()
                                                                                                                                                        Catch Err As Exception
                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try

                                                                                                                                                        If SwTornaSubito = False Then

                                                                                                                                                            ' Blank or whitespace-only text writes no work log
                                                                                                                                                            ' row.
                                                                                                                                                            If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then

                                                                                                                                                                ' The work log row is keyed by the ticket, its
                                                                                                                                                                ' creation time and a fresh SIDUnico. The text and
                                                                                                                                                                ' SwPublic come straight from the parameters.
                                                                                                                                                                StringaSQL = "insert into StoricoChiamateWorkLog"
                                                                                                                                                                StringaSQL += " (SIDOrganizzazione,"
                                                                                                                                                                StringaSQL += " SIDTipoChiamata,"
                                                                                                                                                                StringaSQL += " AnnoRiferimento,"
                                                                                                                                                                StringaSQL += " NumeroChiamata,"
                                                                                                                                                                StringaSQL += " DataCreazione,"
                                                                                                                                                                StringaSQL += " SIDUnico,"
                                                                                                                                                                StringaSQL += " TestoWorkInfo,"
                                                                                                                                                                StringaSQL += " SwPublic,"
                                                                                                                                                                StringaSQL += " SIDOperatoreCreazione)"
                                                                                                                                                                StringaSQL += " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                StringaSQL += "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                StringaSQL += AnnoRiferimento.ToString & ","
                                                                                                                                                                StringaSQL += NumeroChiamata.ToString & ","
                                                                                                                                                                ' The creation time is DataLettura, so it equals the
                                                                                                                                                                ' DataModifica just written to the ticket.
                                                                                                                                                                StringaSQL += Funzioni_di_conversione.TimeToSQLString(DataLettura) & ","
                                                                                                                                                                ' Each work log row gets a fresh GUID as SIDUnico.
                                                                                                                                                                StringaSQL += "'" & System.Guid.NewGuid().ToString & "',"
                                                                                                                                                                ' The text is passed through
                                                                                                                                                                ' FormattaStringaPerQuerySQL before it is placed
                                                                                                                                                                ' between the single quotes of the literal. The
                                                                                                                                                                ' parameter is declared with MaxSize -1, so it maps
                                                                                                                                                                ' to nvarchar(max).
                                                                                                                                                                StringaSQL += "'" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(TestoWorkinfo.ToString()) & "',"
                                                                                                                                                                ' ToSqlByte().ToString gives "1" for True and "0"
                                                                                                                                                                ' for False. A NULL SwPublic gives "Null", which the
                                                                                                                                                                ' statement reads as NULL.
                                                                                                                                                                StringaSQL += SwPublic.ToSqlByte().ToString & ","
                                                                                                                                                                ' The author of the work log row is the caller, not
                                                                                                                                                                ' the assigned operator.
                                                                                                                                                                StringaSQL += Funzioni_di_conversione.BinaryToSQLString(SIDOpNT) & ")"
                                                                                                                                                                Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                Cmd.Transaction = Transazione

                                                                                                                                                                QProgressivoLP = 19
                                                                                                                                                                Try
                                                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                                                Catch Err As Exception
                                                                                                                                                                    'status: eccezione nella esecuzione della query
                                                                                                                                                                    SwTornaSubito = True

                                                                                                                                                                    StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                         Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                                                                                                End Try
                                                                                                                                                            End If

                                                                                                                                                            ' Also reached with SwTornaSubito False when no work
                                                                                                                                                            ' log text was given, since the insert block is then
                                                                                                                                                            ' skipped entirely.
                                                                                                                                                            If SwTornaSubito = False Then

                                                                                                                                                                ' With AttivaLogChiamate off, all logging is skipped
                                                                                                                                                                ' and the call goes straight to the notification and
                                                                                                                                                                ' the commit.
                                                                                                                                                                If SwLog Then

                                                                                                                                                                    ' Logging runs only when TicketServerModifica names
                                                                                                                                                                    ' this server. Otherwise SwTornaSubito is set and
                                                                                                                                                                    ' Ritorno becomes -94, and the whole call, ticket
                                                                                                                                                                    ' update included, is rolled back.
                                                                                                                                                                    If TicketServerModifica.Trim.ToUpper = Origine_ServerName.Trim.ToUpper Then

                                                                                                                                                                        ' The status is read again inside the same
                                                                                                                                                                        ' transaction, so it reflects the update above. A
                                                                                                                                                                        ' state and assignment log row is written only when
                                                                                                                                                                        ' this status differs from the one read at the
                                                                                                                                                                        ' start.
                                                                                                                                                                        StatoMod = AAA_Funzioni_Visual_Basic_con_transazione.Tran_LeggiStatoChiamata(Conn, Transazione, CType(SIDOrganizzazione, Guid), CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer))
                                                                                                                                                                        ' When the status is unchanged,
                                                                                                                                                                        ' UltimoProgressivoLogStatoEAssegnazioni keeps its
                                                                                                                                                                        ' stored value and no state row is added.
                                                                                                                                                                        If StatoCorrente <> StatoMod Then
                                                                                                                                                                            StringaSQL = "update StoricoChiamate"
                                                                                                                                                                            ' The stored counter is raised here, and the log row
                                                                                                                                                                            ' inserted next uses the same number. The local
                                                                                                                                                                            ' variable is not incremented, so both places add 1
                                                                                                                                                                            ' to the value read at the start. Example: a stored
                                                                                                                                                                            ' value of 4 gives
                                                                                                                                                                            ' UltimoProgressivoLogStatoEAssegnazioni = 5 and a
                                                                                                                                                                            ' log row with Progressivo 5.
                                                                                                                                                                            StringaSQL += " set UltimoProgressivoLogStatoEAssegnazioni = " & (ProgressivoLogStatoEAssegnazioni + 1).ToString
                                                                                                                                                                            ' Same key as the ticket update; this second update
                                                                                                                                                                            ' of the same row raises only the log counter.
                                                                                                                                                                            StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                                            StringaSQL += "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                                            StringaSQL += "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                                            StringaSQL += "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                                            Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                            Cmd.Transaction = Transazione

                                                                                                                                                                            QProgressivoLP = 20
                                                                                                                                                                            Try
                                                                                                                                                                                Cmd.ExecuteNonQuery()
                                                                                                                                                                            Catch Err As Exception
                                                                                                                                                                                'status: eccezione nella esecuzione della query
                                                                                                                                                                                SwTornaSubito = True

                                                                                                                                                                                StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                     Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                                                                                                            End Try
                                                                                                                                                                            If SwTornaSubito = False Then

                                                                                                                                                                                ' The state row records the target groups and
                                                                                                                                                                                ' operator as they now stand on the ticket, with the
                                                                                                                                                                                ' caller as modifier.
                                                                                                                                                                                StringaSQL = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                                                                StringaSQL += "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                                                                StringaSQL += "   StatoChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
                                                                                                                                                                                StringaSQL += "   SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                                                                StringaSQL += "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                                StringaSQL += " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                StringaSQL += "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                StringaSQL += AnnoRiferimento.ToString & ","
                                                                                                                                                                                StringaSQL += NumeroChiamata.ToString & ","
                                                                                                                                                                                StringaSQL += (ProgressivoLogStatoEAssegnazioni + 1).ToString & ","
                                                                                                                                                                                ' The status column is computed inside the insert,
                                                                                                                                                                                ' so it records the status after the update.
                                                                                                                                                                                StringaSQL += "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                StringaSQL += "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                StringaSQL += AnnoRiferimento.ToString & ","
                                                                                                                                                                                StringaSQL += NumeroChiamata.ToString & "),"
                                                                                                                                                                                StringaSQL += "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                                                                                StringaSQL += "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                                                                                StringaSQL += "'" & SIDGruppoSupporto.ToString & "',"
                                                                                                                                                                                ' As in the ticket update, a "00" form is written as
                                                                                                                                                                                ' NULL, so the state row and the ticket agree on an
                                                                                                                                                                                ' unassigned operator.
                                                                                                                                                                                If Funzioni_di_conversione.BinaryToString(CType(SIDOperatoreAssegnato, Byte())) <> "00" Then
                                                                                                                                                                                    StringaSQL += Funzioni_di_conversione.BinaryToSQLString(CType(SIDOperatoreAssegnato, Byte())) & ","
                                                                                                                                                                                Else
                                                                                                                                                                                    StringaSQL += "null,"
                                                                                                                                                                                End If
                                                                                                                                                                                ' The state row's time is DataLettura, the same
                                                                                                                                                                                ' value written to the ticket's DataModifica.
                                                                                                                                                                                StringaSQL += Funzioni_di_conversione.TimeToSQLString(DataLettura) & ","
                                                                                                                                                                                StringaSQL += Funzioni_di_conversione.BinaryToSQLString(SIDOpNT) & ")"
                                                                                                                                                                                Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                Cmd.Transaction = Transazione

                                                                                                                                                                                QProgressivoLP = 21
                                                                                                                                                                                Try
                                                                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                                                                Catch Err As Exception
                                                                                                                                                                                    'status: eccezione nella esecuzione della query
                                                                                                                                                                                    SwTornaSubito = True

                                                                                                                                                                                    ' On this failure, and on every later logging
                                                                                                                                                                                    ' failure, Ritorno is set to -1 and SwTornaSubito
                                                                                                                                                                                    ' skips the notification. The value stays -1 through
                                                                                                                                                                                    ' the rollback that follows.
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                         Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try
                                                                                                                                                                            Else
                                                                                                                                                                                ' This is reached only when the counter update
                                                                                                                                                                                ' failed. SwTornaSubito is already set, so the
                                                                                                                                                                                ' rollback happens further down, after the
                                                                                                                                                                                ' notification check.
                                                                                                                                                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                                                                                                            End If
                                                                                                                                                                        End If

                                                                                                                                                                        ' One header row per modification, keyed by
                                                                                                                                                                        ' ProgressivoModifica. Every changed field below
                                                                                                                                                                        ' adds a detail row with the same number. The header
                                                                                                                                                                        ' is written whether or not the status changed.
                                                                                                                                                                        If SwTornaSubito = False Then
                                                                                                                                                                            'registro la modifica fatta sul record
                                                                                                                                                                            StringaSQL = "insert into StoricoChiamateLogModifiche"
                                                                                                                                                                            ' ProgressivoModifica already holds the incremented
                                                                                                                                                                            ' value here, because this code runs only when SwLog
                                                                                                                                                                            ' is True.
                                                                                                                                                                            StringaSQL += "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                                                            StringaSQL += "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                            StringaSQL += " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                            StringaSQL += "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                            StringaSQL = StringaSQL & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                                                                            ' The Integer turns into its decimal text when
                                                                                                                                                                            ' concatenated; 13 becomes "13".
                                                                                                                                                                            StringaSQL += ProgressivoModifica & ","
                                                                                                                                                                            StringaSQL += Funzioni_di_conversione.TimeToSQLString(DataLettura) & ","
                                                                                                                                                                            StringaSQL += Funzioni_di_conversione.BinaryToSQLString(SIDOpNT) & ")"
                                                                                                                                                                            Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                            Cmd.Transaction = Transazione

                                                                                                                                                                            QProgressivoLP = 22
                                                                                                                                                                            Try
                                                                                                                                                                                Cmd.ExecuteNonQuery()
                                                                                                                                                                            Catch Err As Exception
                                                                                                                                                                                'status: eccezione nella esecuzione della query
                                                                                                                                                                                SwTornaSubito = True

                                                                                                                                                                                Ritorno = -1
                                                                                                                                                                                StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                     Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                                                                                                            End Try

                                                                                                                                                                            ' The nested If SwTornaSubito = False tests below
                                                                                                                                                                            ' let each field row run only if every earlier one
                                                                                                                                                                            ' succeeded. The first failure stops the rest, and
                                                                                                                                                                            ' the rollback discards the rows already written.
                                                                                                                                                                            If SwTornaSubito = False Then
                                                                                                                                                                                'storicizzo ogni campo modificato

                                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                                    If StatoCorrente <> StatoMod Then
                                                                                                                                                                                        ' Status values are logged as the decimal text of
                                                                                                                                                                                        ' their Byte value, old value first and new value
                                                                                                                                                                                        ' second. A status of 7 becomes "7".
                                                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificatoInChiamata.CampoStatusChiamata, CType(StatoCorrente, Byte).ToString, CType(StatoMod, Byte).ToString)
                                                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                                                        QProgressivoLP = 23
                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Err As Exception
                                                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                                    ' This is the same two-part condition as for the
                                                                                                                                                                                    ' first-assignment columns of the ticket update, so
                                                                                                                                                                                    ' this row is written exactly when those columns
                                                                                                                                                                                    ' were set.
                                                                                                                                                                                    If DataPrimaAssegnazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY _
                                                                                                                                                                                    And Funzioni_di_conversione.BinaryToString(CType(SIDOperatoreAssegnato, Byte())) <> "00" Then
                                                                                                                                                                                        ' This row is logged when the ticket had no
                                                                                                                                                                                        ' first-assignment date before this call and an
                                                                                                                                                                                        ' operator is named. The old
                                                                                                                                                                                        ' value written is DATA_DUMMY, and the new one is
                                                                                                                                                                                        ' DataLettura.
                                                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataPrimaAssegnazione, CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime), DataLettura)
                                                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                                                        QProgressivoLP = 24
                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Err As Exception
                                                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                                    If DataPrimaAssegnazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY _
                                                                                                                                                                                    And Funzioni_di_conversione.BinaryToString(CType(SIDOperatoreAssegnato, Byte())) <> "00" Then
                                                                                                                                                                                        ' Same condition as the date row above. The old
                                                                                                                                                                                        ' first-assigning SID is the one read from the
                                                                                                                                                                                        ' ticket, and the new one is the caller's SID.
                                                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatorePrimaAssegnazione, SIDOperatorePrimaAssegnazioneNT, SIDOpNT)
                                                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                                                        QProgressivoLP = 25
                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Err As Exception
                                                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                                    ' DataLettura is widened to SqlDateTime for this
                                                                                                                                                                                    ' comparison, which keeps only about 1/300 of a
                                                                                                                                                                                    ' second of precision. A ticket with no current
                                                                                                                                                                                    ' assignment date logs DATA_DUMMY as the old value.
                                                                                                                                                                                    If DataAssegnazioneCorrente <> DataLettura Then
                                                                                                                                                                                        ' Example: a ticket assigned earlier at 09:00 and
                                                                                                                                                                                        ' reassigned now at 10:30 logs 09:00 as the old
                                                                                                                                                                                        ' value and 10:30 as the new one.
                                                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataAssegnazioneCorrente, CType(DataAssegnazioneCorrente, DateTime), DataLettura)
                                                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                                                        QProgressivoLP = 26
                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Err As Exception
                                                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                                    ' The update cleared the working date, so a date
                                                                                                                                                                                    ' that was set is logged with DATA_DUMMY as its new
                                                                                                                                                                                    ' value.
                                                                                                                                                                                    If DataLavorazioneCorrente <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, CType(DataLavorazioneCorrente, DateTime), CType(AAA_Funzioni_Visual_Basic.DATA_DUMMY, DateTime))
                                                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                                                        QProgressivoLP = 27
                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Err As Exception
                                                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                                    ' With this procedure kind the targets equal the
                                                                                                                                                                                    ' ticket's groups, so none of the three group rows
                                                                                                                                                                                    ' is written; each is written only when its target
                                                                                                                                                                                    ' differs.
                                                                                                                                                                                    If TipoGruppoSupporto1 <> SIDTipoGruppoSupporto1 Then
                                                                                                                                                                                        ' Group changes are logged as GUID text, with the
                                                                                                                                                                                        ' ticket's group as the old value and the target
                                                                                                                                                                                        ' group as the new one. The next two blocks do the
                                                                                                                                                                                        ' same for the type-2 group and the support group.
                                                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoGruppoSupporto1, TipoGruppoSupporto1.ToString(), SIDTipoGruppoSupporto1.ToString())
                                                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                                                        QProgressivoLP = 28
                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Err As Exception
                                                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                                    If TipoGruppoSupporto2 <> SIDTipoGruppoSupporto2 Then
                                                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoGruppoSupporto2, TipoGruppoSupporto2.ToString(), SIDTipoGruppoSupporto2.ToString())
                                                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                                                        QProgressivoLP = 29
                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Err As Exception
                                                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                                    If GruppoSupporto <> SIDGruppoSupporto Then
                                                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDGruppoSupporto, GruppoSupporto.ToString(), SIDGruppoSupporto.ToString())
                                                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                                                        QProgressivoLP = 30
                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Err As Exception
                                                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                                    ' Compared as text, like the SwModifica test. Both
                                                                                                                                                                                    ' NULL sides use the binary parsed from "0x", so a
                                                                                                                                                                                    ' ticket without an operator and a request without
                                                                                                                                                                                    ' one produce the same text and log no row.
                                                                                                                                                                                    If Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnatoNT) <> Funzioni_di_conversione.BinaryToString(CType(SIDOperatoreAssegnato, Byte())) Then
                                                                                                                                                                                        ' This row is logged when the operator changes. The
                                                                                                                                                                                        ' old SID is the one read from the ticket, and the
                                                                                                                                                                                        ' new one is the requested operator.
                                                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatoreAssegnato, SIDOperatoreAssegnatoNT, SIDOperatoreAssegnato)
                                                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                                                        QProgressivoLP = 31
                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Err As Exception
                                                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If

                                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                                    ' SIDOperatoreAssegnazione is Nothing here when the
                                                                                                                                                                                    ' ticket had no assigner. It goes to BinaryToString
                                                                                                                                                                                    ' as it is and, when the texts differ, is passed as
                                                                                                                                                                                    ' the row's old value.
                                                                                                                                                                                    If Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnazione) <> Funzioni_di_conversione.BinaryToString(SIDOpNT) Then
                                                                                                                                                                                        ' This row is logged when the previous assigner
                                                                                                                                                                                        ' differs from the caller, who is now stored as
                                                                                                                                                                                        ' SIDOperatoreAssegnazione.
                                                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatoreAssegnazione, SIDOperatoreAssegnazione, SIDOpNT)
                                                                                                                                                                                        Cmd = New SqlCommand(StringaSQL, Conn)
                                                                                                                                                                                        Cmd.Transaction = Transazione

                                                                                                                                                                                        QProgressivoLP = 32
                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Err As Exception
                                                                                                                                                                                            'status: eccezione nella esecuzione della query
                                                                                                                                                                                            SwTornaSubito = True

                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                                                                                                                                                                                                 Right("0000" & QProgressivoLP.ToString, 4) & "] - " & Err.Message
                                                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try
                                                                                                                                                                                    End If
                                                                                                                                                                                End If
                                                                                                                                                                            End If
                                                                                                                                                                        End If

                                                                                                                                                                    Else
                                                                                                                                                                        ' -94 is kept. The rollback follows in the next
                                                                                                                                                                        ' test, because SwTornaSubito is now set and the
                                                                                                                                                                        ' notification is skipped.
                                                                                                                                                                        SwTornaSubito = True
                                                                                                                                                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 94
                                                                                                                                                                    End If

                                                                                                                                                                End If

                                                                                                                                                                ' The notification runs before the commit, on the
                                                                                                                                                                ' same connection and transaction. Whatever it
                                                                                                                                                                ' writes through them is committed or rolled back
                                                                                                                                                                ' together with the assignment. The status, current
                                                                                                                                                                ' assignment date and account names it receives are
                                                                                                                                                                ' the values read before the update. An exception
                                                                                                                                                                ' thrown inside it reaches the outer handler, which
                                                                                                                                                                ' rolls back the whole assignment and returns -1.
                                                                                                                                                                If SwTornaSubito = False Then
                                                                                                                                                                    ' The notifier is created only on the success path,
                                                                                                                                                                    ' after the last log write, with the connection, the
                                                                                                                                                                    ' transaction and the organization.
                                                                                                                                                                    OggettoMessaggio = New OggettoMail(Conn, Transazione, SIDOrganizzazione)
                                                                                                                                                                    ' WN2, the previous assigner's name, is passed
                                                                                                                                                                    ' before WN1, the previously assigned operator's
                                                                                                                                                                    ' name. The work log text and SwPublic are forwarded
                                                                                                                                                                    ' unchanged.
                                                                                                                                                                    If OggettoMessaggio.InviaMessaggi_TicketAssegnazioneAOperatore(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatoCorrente, CType(DataAssegnazioneCorrente, DateTime), WN2, WN1, TestoWorkinfo, SwPublic) Then
                                                                                                                                                                        ' 2 and 20 both lead to the commit. A False result
                                                                                                                                                                        ' from the notification call does not undo the
                                                                                                                                                                        ' assignment; it only changes the return code.
                                                                                                                                                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero + 2
                                                                                                                                                                    Else
                                                                                                                                                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero + 20
                                                                                                                                                                    End If
                                                                                                                                                                    ' The only Commit in the procedure; every other path
                                                                                                                                                                    ' ends in a rollback.
                                                                                                                                                                    Transazione.Commit()
                                                                                                                                                                Else
                                                                                                                                                                    ' Reached after -94 or after a failed logging step.
                                                                                                                                                                    ' Ritorno already holds the code set at that point.
                                                                                                                                                                    Transazione.Rollback()
                                                                                                                                                                End If
                                                                                                                                                            Else
                                                                                                                                                                ' The work log insert failed; its message was
                                                                                                                                                                ' already sent.
                                                                                                                                                                Transazione.Rollback()
                                                                                                                                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                                                                                            End If
                                                                                                                                                        Else
                                                                                                                                                            ' Closing the work period failed.
                                                                                                                                                            Transazione.Rollback()
                                                                                                                                                            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                                                                                        End If
                                                                                                                                                    Else
                                                                                                                                                        ' -302: TicketServerLavorazione does not name this
                                                                                                                                                        ' server. The ticket update above is undone.
                                                                                                                                                        Transazione.Rollback()
                                                                                                                                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 302
                                                                                                                                                    End If
                                                                                                                                                Else
                                                                                                                                                    ' The ticket update failed.
                                                                                                                                                    Transazione.Rollback()
                                                                                                                                                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                                                                                End If
                                                                                                                                            Else
                                                                                                                                                ' -93: no group, operator or assignment date change
                                                                                                                                                ' applies.
                                                                                                                                                Transazione.Rollback()
                                                                                                                                                ' With this procedure kind the groups never differ,
                                                                                                                                                ' so -93 means that the ticket had no current
                                                                                                                                                ' assignment date and that the requested operator's
                                                                                                                                                ' text form equals the stored one.
                                                                                                                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 93
                                                                                                                                            End If
                                                                                                                                        Else
                                                                                                                                            ' -276: the caller is not a member of the target
                                                                                                                                            ' support group.
                                                                                                                                            Transazione.Rollback()
                                                                                                                                            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 276
                                                                                                                                        End If
                                                                                                                                    Else
                                                                                                                                        ' Step 16, the caller membership query, could not
                                                                                                                                        ' run. Its message tagged 0016 has already been sent
                                                                                                                                        ' and stored in StringaErrore.
                                                                                                                                        Transazione.Rollback()
                                                                                                                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    ' The requested operator is not in the target group.
                                                                                                                                    ' Only SPChiamataAssegnaAMe can return -101 here,
                                                                                                                                    ' when the requested operator is not the caller;
                                                                                                                                    ' every other case returns -277.
                                                                                                                                    Transazione.Rollback()
                                                                                                                                    ' The rollback comes before this Select, so choosing
                                                                                                                                    ' the return code involves no database work.
                                                                                                                                    Select Case TipoProceduraLocale
                                                                                                                                        Case TipoProcedura.SPChiamataAssegnaAMe
                                                                                                                                            ' The same comparison already ran in the -275 test,
                                                                                                                                            ' before any group check.
                                                                                                                                            If Funzioni_di_conversione.BinaryToString(CType(SIDOperatoreAssegnato, Byte())) <> Funzioni_di_conversione.BinaryToString(SIDOpNT) Then
                                                                                                                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 101
                                                                                                                                            Else
                                                                                                                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 277
                                                                                                                                            End If

                                                                                                                                        Case Else
                                                                                                                                            ' Every other procedure kind, this one included,
                                                                                                                                            ' returns -277.
                                                                                                                                            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 277
                                                                                                                                    End Select
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                ' Step 15, the requested operator's membership
                                                                                                                                ' query, could not run; the 0015 message has already
                                                                                                                                ' been sent.
                                                                                                                                Transazione.Rollback()
                                                                                                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' -228: the support-group level test failed.
                                                                                                                            Transazione.Rollback()
                                                                                                                            ' Example: swAutorizzato2 False, swAutorizzato1 True
                                                                                                                            ' and a target equal to the object's predefined
                                                                                                                            ' support group pass; the same flags with a
                                                                                                                            ' different group end here.
                                                                                                                            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 228
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        ' Step 14, the level-3 authorization query, could
                                                                                                                        ' not run.
                                                                                                                        Transazione.Rollback()
                                                                                                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' -227: the type-2 level test failed.
                                                                                                                    Transazione.Rollback()
                                                                                                                    ' Example: swNecessitaApprovazione2 True passes
                                                                                                                    ' regardless of swAutorizzato1 and of the groups.
                                                                                                                    ' -227 needs it False together with a failing right
                                                                                                                    ' operand.
                                                                                                                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 227
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' Step 13, the level-2 authorization query, could
                                                                                                                ' not run.
                                                                                                                Transazione.Rollback()
                                                                                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' -226: the type-1 level test failed.
                                                                                                            Transazione.Rollback()
                                                                                                            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 226
                                                                                                        End If
                                                                                                    Else
                                                                                                        ' Step 12, the level-1 authorization query, could
                                                                                                        ' not run.
                                                                                                        Transazione.Rollback()
                                                                                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                                    End If
                                                                                                Else
                                                                                                    ' Step 11, the predefined-group authorization query,
                                                                                                    ' could not run, so no level test was reached.
                                                                                                    Transazione.Rollback()
                                                                                                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                                End If
                                                                                            Else
                                                                                                ' -51: the target support group does not exist under
                                                                                                ' the two types.
                                                                                                Transazione.Rollback()
                                                                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 51
                                                                                            End If
                                                                                        Else
                                                                                            ' Step 10, the support group lookup, could not run.
                                                                                            Transazione.Rollback()
                                                                                            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                        End If
                                                                                    Else
                                                                                        ' -188: the target type-2 group does not exist under
                                                                                        ' the type-1 group.
                                                                                        Transazione.Rollback()
                                                                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 188
                                                                                    End If
                                                                                Else
                                                                                    ' Step 9, the type-2 group lookup, could not run.
                                                                                    Transazione.Rollback()
                                                                                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                                End If
                                                                            Else
                                                                                ' -187: the target type-1 group does not exist in
                                                                                ' the organization.
                                                                                Transazione.Rollback()
                                                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 187
                                                                            End If
                                                                        Else
                                                                            ' Step 8, the type-1 group lookup, could not run.
                                                                            Transazione.Rollback()
                                                                            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                                        End If
                                                                    Else
                                                                        ' -95: the ticket is under an administrative
                                                                        ' suspension or a suspension for reopening.
                                                                        Transazione.Rollback()
                                                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 95
                                                                    End If
                                                                Else
                                                                    ' -96: the server clock is earlier than the ticket's
                                                                    ' last DataModifica.
                                                                    Transazione.Rollback()
                                                                    ' Example: a stored DataModifica of 10:00:05 and a
                                                                    ' current reading of 10:00:00 give -96; an equal
                                                                    ' time passes because the test is >=.
                                                                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 96
                                                                End If
                                                            Else
                                                                ' Step 7, the read of the object's predefined
                                                                ' groups, could not run, so the operator, clock and
                                                                ' suspension tests were never reached.
                                                                Transazione.Rollback()
                                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                            End If
                                                        Else
                                                            ' -363: the ticket's status is not one of the open
                                                            ' states.
                                                            Transazione.Rollback()
                                                            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 363
                                                        End If
                                                    Else
                                                        ' -86: no ticket with this key exists in the
                                                        ' organization.
                                                        Transazione.Rollback()
                                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 86
                                                    End If
                                                Else
                                                    ' Step 6, the ticket query, could not run.
                                                    Transazione.Rollback()
                                                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                                End If
                                            Else
                                                ' -6: HomeServer is set and names another server.
                                                Transazione.Rollback()
                                                ' Example: HomeServer "SRV01" with @@servername
                                                ' "srv02" gives -6, while an empty HomeServer passes
                                                ' on any server.
                                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 6
                                            End If
                                        Else
                                            ' -5: the organization was not found.
                                            Transazione.Rollback()
                                            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 5
                                        End If
                                    Else
                                        ' Step 5, the organization query, could not run; a NULL
                                        ' SIDOrganizzazione ends here.
                                        Transazione.Rollback()
                                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                                    End If
                                Else
                                    'configurazione in aggiornamento
                                    Transazione.Rollback()
                                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 4
                                End If
                            Else
                                ' Step 4, the configuration query, could not run.
                                Transazione.Rollback()
                                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                            End If
                        Else
                            ' No statement built in this procedure has changed data at this point,
                            ' so the rollback only ends the transaction opened before step 1.
                            Transazione.Rollback()
                            ' -3: LX001 returned an unexpected value.
                            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 3
                        End If
                    Else
                        ' Step 3, the LX001 call itself, threw.
                        Transazione.Rollback()
                        Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                    End If
                Else
                    ' Step 2, setting up the LX001 command, threw.
                    Transazione.Rollback()
                    Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
                End If
            Else
                ' Step 1, the server name and SID query, could not run.
                Transazione.Rollback()
                Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
            End If

        Catch ex As Exception

            ' This handler catches whatever the step blocks do not, such as GetString,
            ' GetGuid, GetInt32 or GetDateTime meeting a NULL, or CInt meeting DBNull. Its
            ' message carries "0000 - LP:" followed by the last step number set. Example:
            ' "[SPChiamataAssegnaNelMioGruppo - 0000 - LP: 0006] - ..." when a ticket column
            ' read throws after step 6. The number names the last step started, not
            ' necessarily the statement that failed.
            StringaErrore = "[" & TipoProceduraLocale.ToString & " - " & _
                      "0000 - LP: " & Right("0000" & QProgressivoLP.ToString, 4) & "] - " & ex.Message

            ' Sent before the reader is closed and the transaction rolled back, the same order
            ' every step uses.
            pipe.Send(StringaErrore.ToString)

            ' The connection runs no other command while a reader is open, so an open reader is
            ' closed before the rollback.
            If Not rdr Is Nothing AndAlso Not rdr.IsClosed Then rdr.Close()
            ' Transazione is Nothing when the exception came before BeginTransaction, for
            ' example from Conn.Open or from the date calculation.
            If Not Transazione Is Nothing Then
                ' Failures that reach this handler skip the Else branches, so this is the rollback
                ' that undoes any writes already made.
                Transazione.Rollback()
            End If

            ' This is the same -1 that a failed step returns; the "0000 - LP:" this handler adds
            ' to StringaErrore tells the two apart.
            Ritorno = System.Data.SqlTypes.SqlInt32.Zero - 1
        Finally
            ' Guarded because Conn is Nothing when the exit came before the connection was
            ' created; otherwise it runs after a commit or a rollback alike.
            If Not Conn Is Nothing Then Conn.Dispose()
        End Try
    End Sub

End Class
