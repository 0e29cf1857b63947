' Closes a ticket row in StoricoChiamate or, when the row already has a closing date, rewrites
' only its solution types and notes, all in one transaction opened on the caller's session. A
' fixed chain of reads and checks runs in nested order, and each failed check rolls back and
' returns a negative code. A real closure also ends the open work period, suspends qualifying
' dependents through SPChiamataSospendi, writes state and modification log rows, and sends mails
' through OggettoMail before the commit. Every step shares one connection, transaction, reader,
' success flag and step counter, so each reader must be closed before the next command runs.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Ritorno reports the outcome. It is 25 for a completed closure, 2 for an update of an already
    ''' closed ticket with mails sent, 20 when the mail step fails in either branch, 11 for an
    ''' update committed with logging off, 23 for the rights test, and negative after a rollback. A
    ''' value below 1 can also come straight from SPChiamataSospendi. StringaErrore is filled only
    ''' by the rights test, by caught exceptions and by SPChiamataSospendi's output, so a rejected
    ''' rule returns a code with no text. The ticket is named by SIDOrganizzazione, SIDTipoChiamata,
    ''' AnnoRiferimento and NumeroChiamata.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataMiaChiudi(<Out()> ByRef Ritorno As SqlInt32, _
        <Out()> ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
        ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, _
        ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, _
        ByVal SIDTipoSoluzione1 As SqlGuid, ByVal SIDTipoSoluzione2 As SqlGuid, _
        ByVal SIDTipoSoluzione3 As SqlGuid, _
        <SqlFacet(MaxSize:=-1)> ByVal NoteSoluzione As SqlString)

        ' Reference year of a dependent ticket. It is read as a 16-bit value, which matches the
        ' smallint @AnnoRiferimento later passed to SPChiamataSospendi for that dependent.
        Dim AnnoRiferimentoDipendente As Short
        ' Identifies this procedure in two places. Its name, through ToString on the enum value,
        ' opens every error text, and its numeric value is the third input of LX001.
        Dim ProceduraCorrente As TipoProcedura = TipoProcedura.SPChiamataMiaChiudi
        Dim comandoLocale As SqlCommand
        ' Starts as Nothing so that the Finally block can skip Dispose when the method leaves
        ' before the connection object is created, as it does on the rights test.
        Dim connessioneLocale As SqlConnection = Nothing
        Dim DataCorrente As DateTime
        ' Each outcome of the nested checks ends in a Commit or a Rollback on this transaction.
        ' Exceptions that escape a step are rolled back by the outer handler instead.
        Dim transazioneLocale As SqlTransaction
        ' One reader variable serves every query. It is set to Nothing before the outer Try, so
        ' the outer handler can test it and close a reader that an exception left open.
        Dim drLocale As SqlDataReader
        ' The pipe sends each caught error text to the client as a message, in addition to
        ' returning it in StringaErrore. It is only available while the code runs inside SQL
        ' Server.
        Dim pipe As SqlPipe

        ' Column position for the multi-column reads. Each read advances it after every column, so
        ' the Get calls must follow the order of the select list. Adding or moving a column in a
        ' query means changing the reads in the same order.
        Dim indiceParam As Integer
        Dim paramLocale As SqlParameter
        Dim paramIn_01 As SqlParameter
        Dim paramIn_02 As SqlParameter
        Dim paramOut_03 As SqlParameter
        Dim paramOutput01 As SqlParameter
        Dim paramOutput02 As SqlParameter
        Dim paramSospensione As SqlParameter

        Dim stringaLettura As String
        Dim nomeParametro As String

        Dim CodiceGiorno As Integer
        Dim CodiceMese As Integer
        ' Receives the output of LX001. It is compared with a value derived from the current year,
        ' and any other value, including one computed for a different year, stops the call with
        ' -3.
        Dim IDCorrente As Integer

        ' Step counter for the error texts. It starts at 0, so an exception before the first step
        ' reads 0000 in the outer handler's text: Right("0000" + "0", 4) gives "0000".
        Dim versCorrente As Short
        ' Single success flag shared by every step. Each step runs only inside an If on this flag,
        ' and nothing sets it back to True. The first failure therefore skips every later step and
        ' leads to the rollback branch that matches it.
        Dim SwOperazioneRiuscita As Boolean = True
        ' Defaults to True, so only an explicit False read from Configurazione lets the call go
        ' on.
        Dim infoInModifica As Boolean
        Dim AbilitaLogCancellazione As Boolean = False

        ' Dependent tickets to suspend, gathered while the dependents reader is open. An empty
        ' list gives the suspension loop nothing to do, and the closure continues with the log
        ' step.
        Dim listaTicketDaSospendere As List(Of OggettoChiamata)
        ' Sum returned by the group authorisation query. Only a value above zero lets the call
        ' reach either of the two update branches.
        Dim ritSp As Integer
        ' Mail sender built on the same connection and transaction. It is created only on a path
        ' where every update and log row has already succeeded.
        Dim OggMail As OggettoMail

#Region "Dichiarazione Variabili Dati x la Lettura (Lookup) dei Dati"

        ' Holds the organisation id returned by each existence check: the organisation, the
        ' ticket, and each of the three solution type levels. Equality with the input
        ' SIDOrganizzazione is the sign that the row exists, and each check has its own rejection
        ' code.
        Dim SIDOrganizzazioneLookup As Guid
        ' HomeServer and the ticket server names are stored trimmed and upper-cased, so they
        ' compare with NomeServerLocale regardless of case or padding. HomeServer gates the whole
        ' call, TicketServerLavorazione the end of the work period, and TicketServerModifica the
        ' log rows.
        Dim HomeServerLookup As String
        Dim TicketServerModificaLookup As String
        ' AttivaLogChiamate of the organisation. It decides whether UltimoProgressivoModifica is
        ' increased and whether any log row is written. In the already closed branch it also picks
        ' the return code: 2 or 20 with logging, 11 without.
        Dim AbilitaLogChiamateLookup As Boolean
        Dim TicketServerLavorazioneLookup As String
        Dim TicketServerSospensioneLookup As String
        ' Server name from @@servername. It stays empty if the first query returns no row, and
        ' then any HomeServer set to a name no longer matches, so the call ends with -6.
        Dim NomeServerLocale As String
        ' Binary SID of the login that started the session. It is written as the closing and
        ' modifying operator, it selects the operator's rows in GruppiSupportoOperatori, and it is
        ' stored in every log row. It always enters a query through BinaryToSQLString.
        Dim SIDOperatoreNTOperazione() As Byte

        ' DataModifica of the ticket before this call. It must be earlier than DataCorrente for
        ' the call to go on.
        Dim DataModificaTemp As DateTime
        ' The three problem types come from the ticket row, not from the caller. They feed the -98
        ' check, the group authorisation query and the closure authorisation function.
        Dim SIDTipoProblema1Temp As Guid = GUID_NULLO
        Dim SIDTipoProblema2Temp As Guid = GUID_NULLO
        Dim SIDTipoProblema3Temp As Guid = GUID_NULLO
        Dim DataPrimaAssegnazTemp As SqlDateTime
        Dim DataAssegnazCorrenteTemp As SqlDateTime
        ' The current work date decides three things at closure: whether DataLavorazioneCorrente
        ' is set to NULL, whether the open work period gets an end date, and whether a
        ' DataLavorazioneCorrente log row is written. DATA_DUMMY here means no work is in
        ' progress, and all three are then skipped.
        Dim DataPrimaLavorazTemp As DateTime
        Dim DataLavorazCorrenteTemp As DateTime
        ' Support group columns of the ticket. This procedure does not change them. They are
        ' copied into the state log row when the closure changes the computed state.
        Dim SIDTipoGruppoSupporto1Temp As Guid
        Dim SIDTipoGruppoSupporto2Temp As Guid
        Dim SIDGruppoSupportoTemp As Guid
        ' Assigned operator as raw bytes. It is used only as a value copied into the state log
        ' row.
        Dim SIDOperatoreAssegnatoTemp() As Byte
        ' Closing date read from the ticket. In Visual Basic a comparison with Nothing tests for
        ' DateTime's default value, which is also what the NULL fallback assigns. That test picks
        ' between a real closure and an update of the solution data.
        Dim DataChiusuraTemp As DateTime
        Dim SIDTipoSoluzione1Temp As Guid
        Dim SIDTipoSoluzione2Temp As Guid
        Dim SIDTipoSoluzione3Temp As Guid
        Dim NoteSoluzioneTemp As String
        ' Stored completion. After a closure it is the old value in the PercentualeCompletamento
        ' log row, and both branches pass it to the mail step.
        Dim PercCompletamentoTemp As Byte
        ' Last modification progressive of the ticket, increased by one when logging is on.
        ' Example: with 7 stored and logging on, the update writes 8, the header row in
        ' StoricoChiamateLogModifiche gets 8, and every field row of this call also uses 8. With
        ' logging off, 7 is written back.
        Dim UltimoProgressivoMod As Integer
        ' Last progressive of the state and assignment log. It is used only when a closure changes
        ' the computed state.
        Dim ProgressivoLogStatoEAsseg As Integer
        Dim UltimoProgressivoSosp As Integer
        Dim ProgressivoLavorazione As Integer
        ' State before the call, computed by FNTicketStatus. It stays INDEFINITO when no ticket
        ' row is read, but that case stops earlier with -97. After a closure it is the old value
        ' in the state log and the state handed to the mail step.
        Dim StatoTemp As StatusChiamata = StatusChiamata.INDEFINITO
        Dim SwDipendenzaAttivaTemp As Boolean = False

        ' State after the closure, read through Tran_LeggiStatoChiamata. It is set only when
        ' logging is on and the log server matches. Comparing it with StatoTemp decides whether
        ' the state log rows are written.
        Dim StatoChiusuraChiamata As StatusChiamata
        ' Result of FNTipoProblemaTipoSoluzioneAutorizzatoChiusura. It stays False when that query
        ' returns no row, so such a case refuses the closure.
        Dim SwChiusuraAutorizzata As Boolean

        ' Key and state of each dependent ticket, overwritten on every row of the dependents
        ' reader. NumeroDipendenzeAttive is the count returned by
        ' FNTicketEnumerateActiveDependencies for that dependent.
        Dim SIDTipoChiamataDipendente As Guid
        Dim NumeroChiamataDipendente As Integer
        Dim StatoTicketDipendente As StatusChiamata
        Dim NumeroDipendenzeAttive As Integer

#End Region

        ' recordLavorSosp marks that the work period step must stop the closure. That happens when
        ' the period update failed or when work periods are kept on another server.
        Dim recordChiuso, recordLavorSosp, recordDipendenzeSosp As Boolean

        versCorrente = 0
        infoInModifica = True

        ' Markers used when data is absent: GUID_NULLO for identifiers and DATA_DUMMY for dates.
        ' Later checks compare against the same constants, so these defaults and the checks must
        ' keep using the same values.
        SIDTipoGruppoSupporto1Temp = GUID_NULLO
        SIDTipoGruppoSupporto2Temp = GUID_NULLO
        SIDGruppoSupportoTemp = GUID_NULLO
        SIDOperatoreAssegnatoTemp = New Byte(85) {}

        ' DATA_DUMMY goes through CType for the DateTime variables and is assigned directly to the
        ' SqlDateTime assignment dates. Every later test compares with DATA_DUMMY in the same way.
        DataPrimaLavorazTemp = CType(DATA_DUMMY, DateTime)
        DataPrimaAssegnazTemp = DATA_DUMMY

        DataLavorazCorrenteTemp = CType(DATA_DUMMY, DateTime)
        DataAssegnazCorrenteTemp = DATA_DUMMY
        SIDTipoSoluzione1Temp = GUID_NULLO
        SIDTipoSoluzione2Temp = GUID_NULLO
        SIDTipoSoluzione3Temp = GUID_NULLO
        NoteSoluzioneTemp = ""
        PercCompletamentoTemp = 0
        ' Empty server names and zero progressives are what a missing organisation or ticket row
        ' leaves behind. Those cases stop earlier with -5 or -97, so these values are never
        ' written.
        HomeServerLookup = ""
        ProgressivoLogStatoEAsseg = 0
        TicketServerSospensioneLookup = ""
        recordDipendenzeSosp = False
        UltimoProgressivoSosp = 0
        TicketServerLavorazioneLookup = ""
        recordLavorSosp = False
        ProgressivoLavorazione = 0
        TicketServerModificaLookup = ""
        UltimoProgressivoMod = 0
        SIDOperatoreNTOperazione = New Byte(85) {}
        NomeServerLocale = ""
        SwChiusuraAutorizzata = False

        pipe = SqlContext.Pipe

        comandoLocale = Nothing
        drLocale = Nothing

        ' The list is created for each execution as a local, so dependents gathered by one call
        ' never reach another.
        listaTicketDaSospendere = New List(Of OggettoChiamata)

        ritSp = 0

        ' The outer Try catches what a step does not catch itself: column reads, conversions, and
        ' calls into helper functions and OggettoMail. Any such exception ends with Ritorno -1 and
        ' a text marked LP.
        Try
            ' When only the execution rights are being tested, the procedure returns 23 at
            ' once. It opens no connection and checks nothing.
            If SwTestaDirittiEsecuzione = True Then
                ' The rights test returns before any other parameter is used, so it succeeds even
                ' with null inputs. Exit Sub still runs the Finally block, where the connection is
                ' Nothing and is not disposed.
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            ' Baseline code. Success paths replace it with 25, 20, 2 or 11, and rejections replace
            ' it with their own codes. It can still be returned as 0, after the rollback, when
            ' SPChiamataSospendi reports 0 or its output cannot be read.
            Ritorno = 0

            ' One timestamp is taken and reused for every date written: DataChiusura,
            ' DataModifica, DataFineLavorazione and all log rows. It is also the base of the
            ' LX001 codes. Rows written by one call therefore carry the same time.
            DataCorrente = DateTime.Now

            ' Example for the 15th of March: CodiceGiorno = (15 * MOLTIPLICATORE) Mod
            ' DIVISORE1 and CodiceMese = (3 * MOLTIPLICATORE) Mod DIVISORE2.
            CodiceGiorno = (DatePart(DateInterval.Day, DataCorrente) * MOLTIPLICATORE) Mod DIVISORE1
            CodiceMese = (DatePart(DateInterval.Month, DataCorrente) * MOLTIPLICATORE) Mod DIVISORE2

            ' From here on NoteSoluzione is never SQL null. A null becomes an empty
            ' text, and that text is what gets compared, stored and logged.
            If NoteSoluzione.IsNull Then NoteSoluzione = ""

            'Apertura della connessione al database locale
            connessioneLocale = New SqlConnection("context connection=true")
            ' The context connection runs in the caller's session. The transaction opened on
            ' it covers every read and write below, including the nested SPChiamataSospendi
            ' calls.
            connessioneLocale.Open()

            'istanzio l'oggetto di tipo Transaction per gestire la transazione localmente
            transazioneLocale = connessioneLocale.BeginTransaction()

            ' The server name is compared with the organisation's HomeServer,
            ' TicketServerLavorazione and TicketServerModifica. The SID comes from
            ' original_login(), so it names the login that opened the session even after a
            ' context switch. It is the operator recorded as closer and modifier.
            stringaLettura = "select @@servername, suser_sid(original_login())"

            ' The first command reads the server name and the caller's SID in one round trip.
            comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

            ' Every command is given the transaction explicitly. SqlClient requires this for a
            ' command on a connection with a pending local transaction and throws when such a
            ' command runs without it.
            comandoLocale.Transaction = transazioneLocale

            ' Each step sets its own versCorrente number before it runs. Error texts carry
            ' that number to show which step failed, so each number must stay unique.
            versCorrente = 1

            ' Each step follows one pattern. Only the execute call sits in a Try, and the catch
            ' clears the success flag, builds the error text with the step number and sends it to
            ' the pipe. The If that follows either continues or falls to the matching Else, which
            ' rolls back and sets a code. Errors raised while reading results are outside this Try
            ' and reach the outer handler.
            Try
                drLocale = comandoLocale.ExecuteReader()
            Catch ex As Exception
                SwOperazioneRiuscita = False
                ' Message format example: versCorrente 3 gives Right("00003", 4) = "0003", so
                ' the text reads "[SPChiamataMiaChiudi - 0003] - " followed by the exception
                ' message.
                StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                pipe.Send(StringaErrore.ToString())
            End Try
            If SwOperazioneRiuscita Then
                ' When the first query throws, the reader is never assigned and this block is
                ' skipped. The Else at the end of the chain then rolls back with -1.
                With drLocale
                    ' With no row, NomeServerLocale stays "" and the operator SID keeps its
                    ' initial placeholder.
                    If .HasRows Then
                        .Read()

                        ' Example: a server reported as 'node1 ' becomes 'NODE1', the form used in
                        ' every comparison with the organisation's server columns.
                        NomeServerLocale = .GetString(0).Trim().ToUpper()
                        Try
                            ' When the SID column cannot be taken as a byte array, this fixed
                            ' binary value is used as the operator SID.
                            SIDOperatoreNTOperazione = .GetValue(1)
                        Catch ex As Exception
                            SIDOperatoreNTOperazione = StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    ' The reader must be closed before the next command runs. The context
                    ' connection does not allow a second active command while a reader is
                    ' open.
                    .Close()
                End With

                ' LX001 is called as a stored procedure on the same connection and inside the
                ' transaction.
                versCorrente = 2
                Try
                    ' Creating the command does not contact the server, so a missing LX001 is
                    ' detected only when it runs, and that fails at the next step.
                    comandoLocale = New SqlCommand("LX001", connessioneLocale)
                    comandoLocale.CommandType = CommandType.StoredProcedure
                    comandoLocale.Transaction = transazioneLocale
                Catch ex As Exception
                    SwOperazioneRiuscita = False
                    StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                    pipe.Send(StringaErrore.ToString())
                End Try
                If SwOperazioneRiuscita Then
                    ' LX001 receives the day code, the month code and this procedure's numeric
                    ' id. It returns a value in @O_P04.
                    nomeParametro = "@I_P01"
                    ' The command binds stored procedure parameters by name, so @I_P01 to @O_P04
                    ' must match the parameter names of LX001.
                    paramIn_01 = comandoLocale.Parameters.Add(nomeParametro, SqlDbType.Int)
                    paramIn_01.Value = CodiceGiorno
                    paramIn_01.Direction = ParameterDirection.Input

                    nomeParametro = "@I_P02"
                    paramIn_02 = comandoLocale.Parameters.Add(nomeParametro, SqlDbType.Int)
                    paramIn_02.Value = CodiceMese
                    paramIn_02.Direction = ParameterDirection.Input

                    nomeParametro = "@I_P03"
                    paramLocale = comandoLocale.Parameters.Add(nomeParametro, SqlDbType.Int)
                    ' The procedure passes its own TipoProcedura value, as an integer, to
                    ' identify itself.
                    paramLocale.Value = ProceduraCorrente
                    paramLocale.Direction = ParameterDirection.Input

                    nomeParametro = "@O_P04"
                    ' An output parameter gets its value only after the call completes, which is
                    ' why it is read after ExecuteNonQuery.
                    paramOut_03 = comandoLocale.Parameters.Add(nomeParametro, SqlDbType.Int)
                    paramOut_03.Direction = ParameterDirection.Output

                    versCorrente = 3
                    Try
                        ' LX001 runs inside the transaction. Any error it raises is caught here
                        ' and reported with step 0003.
                        comandoLocale.ExecuteNonQuery()
                    Catch ex As Exception
                        SwOperazioneRiuscita = False
                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                        pipe.Send(StringaErrore.ToString())
                    End Try
                    If SwOperazioneRiuscita Then
                        ' If LX001 leaves the output unset, CInt fails on the null value. The
                        ' outer handler then rolls back and returns -1.
                        IDCorrente = CInt(paramOut_03.Value)

                        ' The value from LX001 must equal (year * MOLTIPLICATORE) Mod
                        ' DIVISORECORRETTO for the current year. Otherwise Ritorno is -3.
                        If IDCorrente = (DatePart(DateInterval.Year, DataCorrente) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                            ' Only the first row returned is looked at. The query has no filter or
                            ' order, so the table is treated as holding a single configuration
                            ' row.
                            stringaLettura = "select InAggiornamento from Configurazione"

                            comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                            comandoLocale.Transaction = transazioneLocale

                            versCorrente = 4
                            Try
                                drLocale = comandoLocale.ExecuteReader()
                            Catch ex As Exception
                                SwOperazioneRiuscita = False
                                StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                pipe.Send(StringaErrore.ToString())
                            End Try
                            If SwOperazioneRiuscita Then
                                With drLocale
                                    If .HasRows Then
                                        ' A NULL InAggiornamento cannot be read as Boolean and
                                        ' throws, so it ends in the outer handler with -1 rather
                                        ' than -4.
                                        .Read()

                                        ' A missing Configurazione row is treated as "in
                                        ' update". Both cases end with -4.
                                        infoInModifica = .GetBoolean(0)
                                    Else
                                        infoInModifica = True
                                    End If
                                    .Close()
                                End With

                                ' Example: InAggiornamento = 1 gives -4 at once, before the
                                ' organisation is read, and InAggiornamento = 0 lets the call go
                                ' on.
                                If Not infoInModifica Then

                                    ' The lookup GUID is reset before each read. A missing row
                                    ' then fails the equality check that follows, instead of
                                    ' matching a value left over from an earlier read.
                                    SIDOrganizzazioneLookup = GUID_NULLO

                                    stringaLettura = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate, TicketServerLavorazione, TicketServerSospensione"
                                    stringaLettura += " from Organizzazioni"
                                    ' The organisation id is inserted as text between quotes. For
                                    ' a SQL null input, SqlGuid.ToString returns the text Null,
                                    ' which the server cannot convert to a uniqueidentifier. The
                                    ' read then fails and the call ends with -1.
                                    stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"

                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                    comandoLocale.Transaction = transazioneLocale

                                    versCorrente = 5
                                    Try
                                        drLocale = comandoLocale.ExecuteReader()
                                    Catch ex As Exception
                                        SwOperazioneRiuscita = False
                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                        pipe.Send(StringaErrore.ToString())
                                    End Try
                                    If SwOperazioneRiuscita Then
                                        With drLocale
                                            ' With no row, the lookup keeps GUID_NULLO, and the
                                            ' equality check below gives -5.
                                            If .HasRows Then
                                                .Read()

                                                indiceParam = 0

                                                ' HomeServer, the ticket server columns and
                                                ' AttivaLogChiamate are read without null handling.
                                                ' A NULL in any of them raises an exception, which
                                                ' ends in the outer handler with -1.
                                                SIDOrganizzazioneLookup = .GetGuid(indiceParam)
                                                indiceParam += 1
                                                HomeServerLookup = .GetString(1).Trim().ToUpper()
                                                indiceParam += 1
                                                TicketServerModificaLookup = .GetString(indiceParam).Trim().ToUpper()
                                                indiceParam += 1
                                                AbilitaLogChiamateLookup = .GetBoolean(indiceParam)
                                                indiceParam += 1
                                                TicketServerLavorazioneLookup = .GetString(indiceParam).Trim().ToUpper()
                                                indiceParam += 1
                                                TicketServerSospensioneLookup = .GetString(indiceParam).Trim().ToUpper()
                                            End If
                                            .Close()
                                        End With

                                        ' Example for the server rule that follows: HomeServer
                                        ' 'NODE1' on a server named 'NODE2' gives -6, while
                                        ' HomeServer '' or HomeServer 'NODE1' on 'NODE1'
                                        ' continues.
                                        If SIDOrganizzazioneLookup = SIDOrganizzazione Then

                                            ' Closing is allowed only on the organisation's home
                                            ' server, or anywhere when no home server is set.
                                            ' Both names are trimmed and upper-cased before the
                                            ' comparison.
                                            If (HomeServerLookup = NomeServerLocale) Or (HomeServerLookup.Trim() = "") Then

                                                SIDOrganizzazioneLookup = GUID_NULLO

                                                ' The select returns 25 columns in a fixed order,
                                                ' from SIDOrganizzazione at position 0 to the
                                                ' dependency flag at position 24. The reads below
                                                ' walk the same order with indiceParam.
                                                stringaLettura = "select SIDOrganizzazione, DataModifica, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                stringaLettura += "   DataPrimaAssegnazione, DataAssegnazioneCorrente, DataPrimaLavorazione, DataLavorazioneCorrente,"
                                                stringaLettura += "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, DataChiusura,"
                                                stringaLettura += "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione, PercentualeCompletamento,"
                                                stringaLettura += "   UltimoProgressivoModifica, UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoSospensione, UltimoProgressivoLavorazione,"
                                                ' The current state and the active-dependency flag
                                                ' are computed by database functions within the same
                                                ' read as the ticket row.
                                                stringaLettura += "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
                                                stringaLettura += "   dbo.FNIsTicketActivelyDepending(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                stringaLettura += "   from StoricoChiamate"
                                                ' The ticket is found by its four-part key.
                                                ' AnnoRiferimento and NumeroChiamata are inserted as
                                                ' plain numbers through ToString, the two
                                                ' identifiers as quoted text.
                                                stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"
                                                stringaLettura += "   and SIDTipoChiamata = '" + SIDTipoChiamata.ToString() + "'"
                                                stringaLettura += "   and AnnoRiferimento = " + AnnoRiferimento.ToString()
                                                stringaLettura += "   and NumeroChiamata = " + NumeroChiamata.ToString()

                                                comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                comandoLocale.Transaction = transazioneLocale

                                                versCorrente = 6
                                                Try
                                                    drLocale = comandoLocale.ExecuteReader()
                                                Catch ex As Exception
                                                    SwOperazioneRiuscita = False
                                                    StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                    pipe.Send(StringaErrore.ToString())
                                                End Try
                                                If SwOperazioneRiuscita Then
                                                    With drLocale
                                                        If .HasRows Then
                                                            .Read()

                                                            indiceParam = 0

                                                            ' Position 0 is read without a fallback. A row that
                                                            ' is returned here matched the where clause on this
                                                            ' column, so the value is present.
                                                            SIDOrganizzazioneLookup = .GetGuid(indiceParam)
                                                            indiceParam += 1

                                                            ' Nullable columns are read in Try blocks, and a
                                                            ' NULL gives a fallback value. A NULL DataModifica
                                                            ' becomes DateTime's default value, which is always
                                                            ' earlier than DataCorrente and so passes the -96
                                                            ' check.
                                                            Try
                                                                DataModificaTemp = .GetDateTime(indiceParam)
                                                            Catch ex As Exception
                                                                DataModificaTemp = Nothing
                                                            End Try
                                                            indiceParam += 1

                                                            ' On NULL the problem types fall back to GUID_NULLO.
                                                            ' Types 2 and 3 then fail the -98 check, so a ticket
                                                            ' without a full problem classification cannot be
                                                            ' closed or updated.
                                                            Try
                                                                SIDTipoProblema1Temp = .GetGuid(indiceParam)
                                                            Catch ex As Exception
                                                                SIDTipoProblema1Temp = GUID_NULLO
                                                            End Try
                                                            indiceParam += 1

                                                            Try
                                                                SIDTipoProblema2Temp = .GetGuid(indiceParam)
                                                            Catch ex As Exception
                                                                SIDTipoProblema2Temp = GUID_NULLO
                                                            End Try
                                                            indiceParam += 1

                                                            Try
                                                                SIDTipoProblema3Temp = .GetGuid(indiceParam)
                                                            Catch ex As Exception
                                                                SIDTipoProblema3Temp = GUID_NULLO
                                                            End Try
                                                            indiceParam += 1

                                                            Try
                                                                ' An empty assignment or work date becomes
                                                                ' DATA_DUMMY. The closing path rejects these with
                                                                ' -366 and -367.
                                                                DataPrimaAssegnazTemp = .GetDateTime(indiceParam)
                                                            Catch ex As Exception
                                                                DataPrimaAssegnazTemp = DATA_DUMMY
                                                            End Try
                                                            indiceParam += 1

                                                            Try
                                                                DataAssegnazCorrenteTemp = .GetDateTime(indiceParam)
                                                            Catch ex As Exception
                                                                DataAssegnazCorrenteTemp = DATA_DUMMY
                                                            End Try
                                                            indiceParam += 1

                                                            Try
                                                                DataPrimaLavorazTemp = .GetDateTime(indiceParam)
                                                            Catch ex As Exception
                                                                DataPrimaLavorazTemp = CType(DATA_DUMMY, DateTime)
                                                            End Try
                                                            indiceParam += 1

                                                            Try
                                                                DataLavorazCorrenteTemp = .GetDateTime(indiceParam)
                                                            Catch ex As Exception
                                                                DataLavorazCorrenteTemp = CType(DATA_DUMMY, DateTime)
                                                            End Try
                                                            indiceParam += 1

                                                            ' The support group columns,
                                                            ' PercentualeCompletamento, the four progressives,
                                                            ' the state and the dependency flag have no
                                                            ' fallback. A NULL there ends in the outer handler
                                                            ' with -1.
                                                            SIDTipoGruppoSupporto1Temp = .GetGuid(indiceParam)
                                                            indiceParam += 1

                                                            SIDTipoGruppoSupporto2Temp = .GetGuid(indiceParam)
                                                            indiceParam += 1

                                                            SIDGruppoSupportoTemp = .GetGuid(indiceParam)
                                                            indiceParam += 1

                                                            Try
                                                                ' GetValue returns DBNull for a NULL column, and
                                                                ' assigning that to a Byte array throws. The catch
                                                                ' turns it into Nothing.
                                                                SIDOperatoreAssegnatoTemp = .GetValue(indiceParam)
                                                            Catch ex As Exception
                                                                SIDOperatoreAssegnatoTemp = Nothing
                                                            End Try
                                                            indiceParam += 1

                                                            ' A NULL DataChiusura becomes Nothing, and that
                                                            ' selects the closing path further down.
                                                            Try
                                                                DataChiusuraTemp = .GetDateTime(indiceParam)
                                                            Catch ex As Exception
                                                                DataChiusuraTemp = Nothing
                                                            End Try
                                                            indiceParam += 1

                                                            ' The stored solution types are used only for
                                                            ' comparisons, log rows and the mail step. Both
                                                            ' update branches write the caller's values.
                                                            Try
                                                                SIDTipoSoluzione1Temp = .GetGuid(indiceParam)
                                                            Catch ex As Exception
                                                                SIDTipoSoluzione1Temp = GUID_NULLO
                                                            End Try
                                                            indiceParam += 1

                                                            Try
                                                                SIDTipoSoluzione2Temp = .GetGuid(indiceParam)
                                                            Catch ex As Exception
                                                                SIDTipoSoluzione2Temp = GUID_NULLO
                                                            End Try
                                                            indiceParam += 1

                                                            Try
                                                                SIDTipoSoluzione3Temp = .GetGuid(indiceParam)
                                                            Catch ex As Exception
                                                                SIDTipoSoluzione3Temp = GUID_NULLO
                                                            End Try
                                                            indiceParam += 1

                                                            Try
                                                                ' A NULL note is compared and logged as an empty
                                                                ' string.
                                                                NoteSoluzioneTemp = .GetString(indiceParam).Trim()
                                                            Catch ex As Exception
                                                                NoteSoluzioneTemp = ""
                                                            End Try
                                                            indiceParam += 1

                                                            ' Completion is read with GetByte, so the column
                                                            ' must be tinyint. A different type throws and ends
                                                            ' with -1.
                                                            PercCompletamentoTemp = .GetByte(indiceParam)
                                                            indiceParam += 1

                                                            UltimoProgressivoMod = .GetInt32(indiceParam)
                                                            indiceParam += 1

                                                            ProgressivoLogStatoEAsseg = .GetInt32(indiceParam)
                                                            indiceParam += 1

                                                            UltimoProgressivoSosp = .GetInt32(indiceParam)
                                                            indiceParam += 1

                                                            ProgressivoLavorazione = .GetInt32(indiceParam)
                                                            indiceParam += 1

                                                            ' The state comes back as a byte and is cast to
                                                            ' StatusChiamata. Only the values listed below are
                                                            ' accepted.
                                                            StatoTemp = CType(.GetByte(indiceParam), StatusChiamata)
                                                            indiceParam += 1

                                                            ' The dependency flag is the last column read. The
                                                            ' reader is closed right after, before any further
                                                            ' command on the connection.
                                                            SwDipendenzaAttivaTemp = .GetBoolean(indiceParam)
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' A missing ticket row leaves the lookup at
                                                    ' GUID_NULLO and gives -97.
                                                    If SIDOrganizzazioneLookup = SIDOrganizzazione Then

                                                        ' Open and already closed states are accepted. Any
                                                        ' other state gives -363.
                                                        If (StatoTemp = StatusChiamata.APERTA) _
                                                                Or (StatoTemp = StatusChiamata.APERTA_APPROVATA) _
                                                                Or (StatoTemp = StatusChiamata.APERTA_ASSEGNATA) _
                                                                Or (StatoTemp = StatusChiamata.APERTA_APPROVATA_ASSEGNATA) _
                                                                Or (StatoTemp = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE) _
                                                                Or (StatoTemp = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE) _
                                                                Or (StatoTemp = StatusChiamata.CHIUSA) _
                                                                Or (StatoTemp = StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE) _
                                                                Or (StatoTemp = StatusChiamata.CHIUSA_APPROVATA) _
                                                                Or (StatoTemp = StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE) Then

                                                            ' A ticket that still actively depends on another
                                                            ' cannot be closed. Ritorno is -120.
                                                            If Not SwDipendenzaAttivaTemp Then

                                                                ' The stored problem type 1 must differ from
                                                                ' GUID_SISTEMA, and problem types 2 and 3 must be
                                                                ' set. Otherwise Ritorno is -98.
                                                                If (SIDTipoProblema1Temp <> GUID_SISTEMA) And (SIDTipoProblema2Temp <> GUID_NULLO) And (SIDTipoProblema3Temp <> GUID_NULLO) Then

                                                                    ' The modification progressive goes up once per
                                                                    ' call, not once per changed field. The header row
                                                                    ' in StoricoChiamateLogModifiche and every
                                                                    ' field-level row written below share this one
                                                                    ' value. When logging is off the value is written
                                                                    ' back unchanged.
                                                                    If AbilitaLogChiamateLookup Then
                                                                        UltimoProgressivoMod += 1
                                                                    End If

                                                                    recordChiuso = False

                                                                    ' verifica se sono cambiate le note o i tipi soluzione
                                                                    If NoteSoluzioneTemp.Trim() <> NoteSoluzione.ToString().Trim() Then
                                                                        recordChiuso = True
                                                                    ElseIf SIDTipoSoluzione1Temp <> SIDTipoSoluzione1 Then
                                                                        recordChiuso = True
                                                                    ElseIf SIDTipoSoluzione2Temp <> SIDTipoSoluzione2 Then
                                                                        recordChiuso = True
                                                                    ElseIf SIDTipoSoluzione3Temp <> SIDTipoSoluzione3 Then
                                                                        recordChiuso = True
                                                                    End If

                                                                    ' A stored DataModifica equal to or later than the
                                                                    ' current time gives -96.
                                                                    If DataModificaTemp < DataCorrente Then

                                                                        ' None of the three solution types may be
                                                                        ' GUID_SISTEMA. Otherwise Ritorno is -99.
                                                                        If (SIDTipoSoluzione1 <> GUID_SISTEMA) _
                                                                            And (SIDTipoSoluzione2 <> GUID_SISTEMA) _
                                                                            And (SIDTipoSoluzione3 <> GUID_SISTEMA) Then

                                                                            ' verifica che il TipoSoluzione1 indicato esista nella tabella
                                                                            SIDOrganizzazioneLookup = GUID_NULLO

                                                                            ' The three solution types are checked as a chain.
                                                                            ' Type 2 must exist under type 1, and type 3 under
                                                                            ' types 1 and 2, so only a consistent triple passes.
                                                                            stringaLettura = "select SIDOrganizzazione"
                                                                            stringaLettura += " from TipiSoluzione1"
                                                                            stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"
                                                                            stringaLettura += "   and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString() + "'"

                                                                            ' Each solution type level gets its own query and
                                                                            ' its own code, so the caller can tell which level
                                                                            ' is wrong: -248, -249 or -250.
                                                                            comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                            comandoLocale.Transaction = transazioneLocale

                                                                            versCorrente = 7
                                                                            Try
                                                                                drLocale = comandoLocale.ExecuteReader()
                                                                            Catch ex As Exception
                                                                                SwOperazioneRiuscita = False
                                                                                StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                pipe.Send(StringaErrore.ToString())
                                                                            End Try
                                                                            If SwOperazioneRiuscita Then
                                                                                With drLocale
                                                                                    If .HasRows Then
                                                                                        .Read()

                                                                                        ' Only the organisation column is selected, because
                                                                                        ' the check needs nothing but the existence of a
                                                                                        ' matching row.
                                                                                        SIDOrganizzazioneLookup = .GetGuid(0)
                                                                                    End If
                                                                                    .Close()
                                                                                End With

                                                                                ' Solution type 1 missing for this organisation
                                                                                ' gives -248.
                                                                                If SIDOrganizzazioneLookup = SIDOrganizzazione Then

                                                                                    ' verifica che il TipoSoluzione2 indicato esista nella tabella
                                                                                    SIDOrganizzazioneLookup = GUID_NULLO

                                                                                    ' Example: types A, B and C pass only when
                                                                                    ' TipiSoluzione2 holds (A, B) and TipiSoluzione3
                                                                                    ' holds (A, B, C) for the organisation. A type B
                                                                                    ' that exists only under another type 1 gives -249.
                                                                                    stringaLettura = "select SIDOrganizzazione"
                                                                                    stringaLettura += " from TipiSoluzione2"
                                                                                    stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"
                                                                                    stringaLettura += "   and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString() + "'"
                                                                                    stringaLettura += "   and SIDTipoSoluzione2 = '" + SIDTipoSoluzione2.ToString() + "'"

                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                    versCorrente = 8
                                                                                    Try
                                                                                        drLocale = comandoLocale.ExecuteReader()
                                                                                    Catch ex As Exception
                                                                                        SwOperazioneRiuscita = False
                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                    End Try
                                                                                    If SwOperazioneRiuscita Then
                                                                                        With drLocale
                                                                                            If .HasRows Then
                                                                                                .Read()

                                                                                                SIDOrganizzazioneLookup = .GetGuid(0)
                                                                                            End If
                                                                                            .Close()
                                                                                        End With

                                                                                        ' Solution type 2 missing under type 1 gives -249.
                                                                                        If SIDOrganizzazioneLookup = SIDOrganizzazione Then

                                                                                            ' verifica che il TipoSoluzione3 indicato esista nella tabella
                                                                                            SIDOrganizzazioneLookup = GUID_NULLO

                                                                                            stringaLettura = "select SIDOrganizzazione"
                                                                                            stringaLettura += " from TipiSoluzione3"
                                                                                            stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"
                                                                                            stringaLettura += "   and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString() + "'"
                                                                                            stringaLettura += "   and SIDTipoSoluzione2 = '" + SIDTipoSoluzione2.ToString() + "'"
                                                                                            stringaLettura += "   and SIDTipoSoluzione3 = '" + SIDTipoSoluzione3.ToString() + "'"

                                                                                            comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                            comandoLocale.Transaction = transazioneLocale

                                                                                            versCorrente = 9
                                                                                            Try
                                                                                                drLocale = comandoLocale.ExecuteReader()
                                                                                            Catch ex As Exception
                                                                                                SwOperazioneRiuscita = False
                                                                                                StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                pipe.Send(StringaErrore.ToString())
                                                                                            End Try
                                                                                            If SwOperazioneRiuscita Then
                                                                                                With drLocale
                                                                                                    If .HasRows Then
                                                                                                        .Read()

                                                                                                        SIDOrganizzazioneLookup = .GetGuid(0)
                                                                                                    End If
                                                                                                    .Close()
                                                                                                End With

                                                                                                ' Solution type 3 missing under types 1 and 2 gives
                                                                                                ' -250.
                                                                                                If SIDOrganizzazioneLookup = SIDOrganizzazione Then

                                                                                                    If Not AbilitaLogCancellazione Or (AbilitaLogCancellazione And BinaryToSQLString(SIDOperatoreAssegnatoTemp) = BinaryToSQLString(SIDOperatoreNTOperazione)) Then

                                                                                                        ' The query below adds up, as int, the closing
                                                                                                        ' authorisation of every support group the operator
                                                                                                        ' belongs to. Any total above zero lets the operator
                                                                                                        ' close. Example: with three groups, two of them
                                                                                                        ' authorised, the total is 2 and the check passes.
                                                                                                        ' With no group rows the sum is SQL NULL. GetInt32
                                                                                                        ' then throws and ritSp stays 0.
                                                                                                        ritSp = 0

                                                                                                        'verifico se per il tipo problema attuale esistano gruppi supporto
                                                                                                        'dell'operatore autorizzati alla chiusura
                                                                                                        stringaLettura = "select sum(cast(dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" + SIDOrganizzazione.ToString() + "',"
                                                                                                        ' The function is called once per group row of the
                                                                                                        ' operator, with the ticket's problem types and that
                                                                                                        ' row's three group columns. Its result is cast to
                                                                                                        ' int so that SUM can add the values, because SUM
                                                                                                        ' does not accept a bit argument.
                                                                                                        stringaLettura += "'" + SIDTipoProblema1Temp.ToString() + "',"
                                                                                                        stringaLettura += "'" + SIDTipoProblema2Temp.ToString() + "',"
                                                                                                        stringaLettura += "'" + SIDTipoProblema3Temp.ToString() + "',"
                                                                                                        stringaLettura += " SIDTipoGruppoSupporto1,"
                                                                                                        stringaLettura += " SIDTipoGruppoSupporto2,"
                                                                                                        stringaLettura += " SIDGruppoSupporto) as int))"
                                                                                                        stringaLettura += " from GruppiSupportoOperatori"
                                                                                                        stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"
                                                                                                        ' The operator's rows are matched on the binary SID
                                                                                                        ' of the session login.
                                                                                                        stringaLettura += "   and SIDOperatoreNT = " + BinaryToSQLString(SIDOperatoreNTOperazione)

                                                                                                        comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                        comandoLocale.Transaction = transazioneLocale

                                                                                                        versCorrente = 10
                                                                                                        Try
                                                                                                            drLocale = comandoLocale.ExecuteReader()
                                                                                                        Catch ex As Exception
                                                                                                            SwOperazioneRiuscita = False
                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                            pipe.Send(StringaErrore.ToString())
                                                                                                        End Try
                                                                                                        If SwOperazioneRiuscita Then
                                                                                                            With drLocale
                                                                                                                If .HasRows Then
                                                                                                                    .Read()

                                                                                                                    ' The aggregate always returns one row. A NULL sum
                                                                                                                    ' is read as 0.
                                                                                                                    Try
                                                                                                                        ritSp = .GetInt32(0)
                                                                                                                    Catch ex As Exception
                                                                                                                        ritSp = 0
                                                                                                                    End Try
                                                                                                                End If
                                                                                                                .Close()
                                                                                                            End With

                                                                                                            ' An operator with no authorised support group gets
                                                                                                            ' -384.
                                                                                                            If ritSp > 0 Then

                                                                                                                ' The branch is chosen only by whether DataChiusura
                                                                                                                ' was NULL, not by the state read above. A NULL date
                                                                                                                ' leads to a real closure. Any stored date leads to
                                                                                                                ' the update of the solution data only.
                                                                                                                If DataChiusuraTemp = Nothing Then

                                                                                                                    ' A ticket never assigned cannot be closed. Ritorno
                                                                                                                    ' is -366.
                                                                                                                    If DataPrimaAssegnazTemp <> DATA_DUMMY Then
                                                                                                                        ' A ticket never taken into work cannot be closed.
                                                                                                                        ' Ritorno is -367.
                                                                                                                        If DataPrimaLavorazTemp <> DATA_DUMMY Then

                                                                                                                            ' verifica se la chiusura sia autorizzata per il tipo problema
                                                                                                                            ' e per la terna di tipi soluzione indicata
                                                                                                                            stringaLettura = "select dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" + SIDOrganizzazione.ToString() + "',"
                                                                                                                            stringaLettura += "'" + SIDTipoProblema1Temp.ToString() + "',"
                                                                                                                            stringaLettura += "'" + SIDTipoProblema2Temp.ToString() + "',"
                                                                                                                            stringaLettura += "'" + SIDTipoProblema3Temp.ToString() + "',"
                                                                                                                            stringaLettura += "'" + SIDTipoSoluzione1.ToString() + "',"
                                                                                                                            stringaLettura += "'" + SIDTipoSoluzione2.ToString() + "',"
                                                                                                                            stringaLettura += "'" + SIDTipoSoluzione3.ToString() + "')"

                                                                                                                            comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                            comandoLocale.Transaction = transazioneLocale

                                                                                                                            versCorrente = 11
                                                                                                                            Try
                                                                                                                                drLocale = comandoLocale.ExecuteReader()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwOperazioneRiuscita = False
                                                                                                                                StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                pipe.Send(StringaErrore.ToString())
                                                                                                                            End Try
                                                                                                                            If SwOperazioneRiuscita Then
                                                                                                                                With drLocale
                                                                                                                                    If .HasRows Then
                                                                                                                                        .Read()

                                                                                                                                        ' A NULL result from the function cannot be read as
                                                                                                                                        ' Boolean and throws, so it ends with -1 rather than
                                                                                                                                        ' -391.
                                                                                                                                        SwChiusuraAutorizzata = .GetBoolean(0)
                                                                                                                                    End If
                                                                                                                                    .Close()
                                                                                                                                End With

                                                                                                                                ' The authorisation function gets the stored problem
                                                                                                                                ' types and the new solution types. With no row the
                                                                                                                                ' flag stays False and Ritorno is -391.
                                                                                                                                If SwChiusuraAutorizzata Then

                                                                                                                                    stringaLettura = "update StoricoChiamate"
                                                                                                                                    stringaLettura += " set DataChiusura = " + TimeToSQLString(DataCorrente) + ","
                                                                                                                                    ' The closing operator is the session login's SID,
                                                                                                                                    ' not an input parameter, so the caller cannot name
                                                                                                                                    ' another operator as closer.
                                                                                                                                    stringaLettura += "   SIDOperatoreChiusura = " + BinaryToSQLString(SIDOperatoreNTOperazione) + ","
                                                                                                                                    stringaLettura += "   SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString() + "',"
                                                                                                                                    stringaLettura += "   SIDTipoSoluzione2 = '" + SIDTipoSoluzione2.ToString() + "',"
                                                                                                                                    stringaLettura += "   SIDTipoSoluzione3 = '" + SIDTipoSoluzione3.ToString() + "',"
                                                                                                                                    ' Closing always sets completion to 100. A separate
                                                                                                                                    ' log row is written further down only when the
                                                                                                                                    ' stored value differed.
                                                                                                                                    stringaLettura += "   PercentualeCompletamento = 100,"
                                                                                                                                    ' Notes are stored as the caller sent them, without
                                                                                                                                    ' Trim, while every comparison trims both sides.
                                                                                                                                    ' Example: stored 'done' and new 'done  ' compare
                                                                                                                                    ' equal, so no note log row is written, yet the
                                                                                                                                    ' column receives 'done  '.
                                                                                                                                    stringaLettura += "   NoteSoluzione = '" + FormattaStringaPerQuerySQL(NoteSoluzione.ToString()) + "',"
                                                                                                                                    ' The reopening date and operator are cleared, so a
                                                                                                                                    ' reopened ticket that is closed again shows no
                                                                                                                                    ' reopening.
                                                                                                                                    stringaLettura += "   DataRiapertura = null,"
                                                                                                                                    stringaLettura += "   SIDOperatoreRiapertura = null,"
                                                                                                                                    stringaLettura += "   DataModifica = " + TimeToSQLString(DataCorrente) + ","
                                                                                                                                    stringaLettura += "   SIDOperatoreModifica = " + BinaryToSQLString(SIDOperatoreNTOperazione) + ","

                                                                                                                                    ' Every SET clause ends with a comma. This optional
                                                                                                                                    ' clause therefore relies on
                                                                                                                                    ' UltimoProgressivoModifica staying the last column,
                                                                                                                                    ' the only one without a trailing comma.
                                                                                                                                    If DataLavorazCorrenteTemp <> DATA_DUMMY Then
                                                                                                                                        stringaLettura += " DataLavorazioneCorrente = NULL,"
                                                                                                                                    End If

                                                                                                                                    stringaLettura += "   UltimoProgressivoModifica = " + CStr(UltimoProgressivoMod)
                                                                                                                                    stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"
                                                                                                                                    stringaLettura += "   and SIDTipoChiamata = '" + SIDTipoChiamata.ToString() + "'"
                                                                                                                                    stringaLettura += "   and AnnoRiferimento = " + AnnoRiferimento.ToString()
                                                                                                                                    stringaLettura += "   and NumeroChiamata = " + NumeroChiamata.ToString()

                                                                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                                                                    versCorrente = 12
                                                                                                                                    Try
                                                                                                                                        ' The number of affected rows is not checked. The
                                                                                                                                        ' ticket row was found earlier by the read in the
                                                                                                                                        ' same transaction.
                                                                                                                                        comandoLocale.ExecuteNonQuery()
                                                                                                                                    Catch ex As Exception
                                                                                                                                        SwOperazioneRiuscita = False
                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                                                                    End Try
                                                                                                                                    ' Work periods are closed only when a current work
                                                                                                                                    ' date was set. Otherwise this step is skipped.
                                                                                                                                    If SwOperazioneRiuscita Then

                                                                                                                                        ' Cleared before the optional work period step, and
                                                                                                                                        ' it stays False when there is no current work date.
                                                                                                                                        recordLavorSosp = False

                                                                                                                                        'chiude il periodo di lavorazione in corso con la data corrente
                                                                                                                                        If DataLavorazCorrenteTemp <> DATA_DUMMY Then

                                                                                                                                            ' The open work period is updated only when work
                                                                                                                                            ' periods are kept on this server. Otherwise the
                                                                                                                                            ' transaction is rolled back with -302.
                                                                                                                                            If TicketServerLavorazioneLookup.Trim().ToUpper() = NomeServerLocale.Trim().ToUpper() Then

                                                                                                                                                ' The end date is DataCorrente, the same instant
                                                                                                                                                ' written as DataChiusura.
                                                                                                                                                stringaLettura = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                                                ' ProgressivoLavorazione holds the ticket's last
                                                                                                                                                ' work progressive, so only the latest period gets
                                                                                                                                                ' its end date.
                                                                                                                                                stringaLettura += " set DataFineLavorazione = " + TimeToSQLString(DataCorrente)
                                                                                                                                                stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"
                                                                                                                                                stringaLettura += "   and SIDTipoChiamata = '" + SIDTipoChiamata.ToString() + "'"
                                                                                                                                                stringaLettura += "   and AnnoRiferimento = " + AnnoRiferimento.ToString()
                                                                                                                                                stringaLettura += "   and NumeroChiamata = " + NumeroChiamata.ToString()
                                                                                                                                                ' Example: with ProgressivoLavorazione 3, only
                                                                                                                                                ' period 3 gets DataFineLavorazione, and periods 1
                                                                                                                                                ' and 2 keep their values.
                                                                                                                                                stringaLettura += "   and ProgressivoLavorazione = " + CStr(ProgressivoLavorazione)

                                                                                                                                                comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                comandoLocale.Transaction = transazioneLocale

                                                                                                                                                versCorrente = 13
                                                                                                                                                Try
                                                                                                                                                    ' If no period carries that progressive, the update
                                                                                                                                                    ' changes nothing and the closure still goes on,
                                                                                                                                                    ' because only an exception marks a failure here.
                                                                                                                                                    comandoLocale.ExecuteNonQuery()
                                                                                                                                                Catch ex As Exception
                                                                                                                                                    SwOperazioneRiuscita = False
                                                                                                                                                    StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                    pipe.Send(StringaErrore.ToString())
                                                                                                                                                End Try
                                                                                                                                                ' recordLavorSosp also marks a failed update, so the
                                                                                                                                                ' gate below rolls back with -1.
                                                                                                                                                If Not SwOperazioneRiuscita Then
                                                                                                                                                    recordLavorSosp = True
                                                                                                                                                    Ritorno = -1
                                                                                                                                                End If
                                                                                                                                            Else
                                                                                                                                                ' Refusing here also undoes the closing update
                                                                                                                                                ' already made inside the transaction.
                                                                                                                                                recordLavorSosp = True
                                                                                                                                                Ritorno = -302
                                                                                                                                            End If
                                                                                                                                        End If

                                                                                                                                        ' Reached only when the work period step succeeded
                                                                                                                                        ' or was not needed.
                                                                                                                                        If Not recordLavorSosp Then

                                                                                                                                            recordDipendenzeSosp = False

                                                                                                                                            If Not recordDipendenzeSosp Then

                                                                                                                                                ' legge le chiamate dipendenti: quelle in lavorazione senza
                                                                                                                                                ' dipendenze attive vengono sospese
                                                                                                                                                stringaLettura = "select SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente,"
                                                                                                                                                ' Columns: the dependent's three key fields, its
                                                                                                                                                ' state as a byte, and the number of active
                                                                                                                                                ' dependencies it still has, read as int.
                                                                                                                                                stringaLettura += "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente),"
                                                                                                                                                stringaLettura += "   dbo.FNTicketEnumerateActiveDependencies(SIDOrganizzazione, SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente)"
                                                                                                                                                stringaLettura += " from StoricoChiamateChiamateDipendenti"
                                                                                                                                                stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"
                                                                                                                                                stringaLettura += "  and SIDTipoChiamata = '" + SIDTipoChiamata.ToString() + "'"
                                                                                                                                                stringaLettura += "  and AnnoRiferimento = " + AnnoRiferimento.ToString()
                                                                                                                                                stringaLettura += "  and NumeroChiamata = " + NumeroChiamata.ToString()

                                                                                                                                                ' This read runs after the closing update, on the
                                                                                                                                                ' same connection and in the same transaction.
                                                                                                                                                ' Whatever FNTicketStatus and
                                                                                                                                                ' FNTicketEnumerateActiveDependencies read from
                                                                                                                                                ' StoricoChiamate therefore already sees this ticket
                                                                                                                                                ' as closed. Moving the read before the update would
                                                                                                                                                ' change the dependency counts.
                                                                                                                                                comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                comandoLocale.Transaction = transazioneLocale

                                                                                                                                                versCorrente = 14
                                                                                                                                                Try
                                                                                                                                                    drLocale = comandoLocale.ExecuteReader()
                                                                                                                                                Catch ex As Exception
                                                                                                                                                    SwOperazioneRiuscita = False
                                                                                                                                                    StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                    pipe.Send(StringaErrore.ToString())
                                                                                                                                                End Try
                                                                                                                                                If SwOperazioneRiuscita Then

                                                                                                                                                    With drLocale
                                                                                                                                                        If .HasRows Then
                                                                                                                                                            ' Each row overwrites the dependent variables. Only
                                                                                                                                                            ' rows that pass both tests below are added to the
                                                                                                                                                            ' list.
                                                                                                                                                            Do While .Read()

                                                                                                                                                                indiceParam = 0
                                                                                                                                                                SIDTipoChiamataDipendente = .GetGuid(indiceParam)
                                                                                                                                                                indiceParam += 1
                                                                                                                                                                AnnoRiferimentoDipendente = .GetInt16(indiceParam)
                                                                                                                                                                indiceParam += 1
                                                                                                                                                                NumeroChiamataDipendente = .GetInt32(indiceParam)
                                                                                                                                                                indiceParam += 1
                                                                                                                                                                ' The cast accepts any byte. A value not defined in
                                                                                                                                                                ' StatusChiamata matches no case below, so that
                                                                                                                                                                ' dependent is left alone.
                                                                                                                                                                StatoTicketDipendente = CType(.GetByte(indiceParam), StatusChiamata)
                                                                                                                                                                indiceParam += 1
                                                                                                                                                                ' A NULL count throws inside the loop. The outer
                                                                                                                                                                ' handler then closes the reader, rolls back and
                                                                                                                                                                ' returns -1.
                                                                                                                                                                NumeroDipendenzeAttive = .GetInt32(indiceParam)

                                                                                                                                                                ' A dependent is suspended only when it has no other
                                                                                                                                                                ' active dependency and is in one of the two
                                                                                                                                                                ' in-progress states. Dependents in any other state
                                                                                                                                                                ' are left untouched.
                                                                                                                                                                If NumeroDipendenzeAttive = 0 Then

                                                                                                                                                                    Select Case StatoTicketDipendente

                                                                                                                                                                        ' Example: a dependent in
                                                                                                                                                                        ' APERTA_ASSEGNATA_IN_LAVORAZIONE with 0 active
                                                                                                                                                                        ' dependencies is queued. The same dependent with 1
                                                                                                                                                                        ' remaining dependency, or a dependent only in
                                                                                                                                                                        ' APERTA_ASSEGNATA, is not.
                                                                                                                                                                        Case StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE

                                                                                                                                                                            ' Dependents are only collected while the reader is
                                                                                                                                                                            ' open and are suspended after it is closed. The
                                                                                                                                                                            ' context connection allows one active command at a
                                                                                                                                                                            ' time, so SPChiamataSospendi cannot run inside the
                                                                                                                                                                            ' read loop.
                                                                                                                                                                            listaTicketDaSospendere.Add(New OggettoChiamata(CType(SIDOrganizzazione, Guid), SIDTipoChiamataDipendente, AnnoRiferimentoDipendente, NumeroChiamataDipendente))

                                                                                                                                                                    End Select

                                                                                                                                                                End If
                                                                                                                                                            Loop
                                                                                                                                                        End If
                                                                                                                                                        .Close()
                                                                                                                                                    End With

                                                                                                                                                    ' Each dependent is suspended by SPChiamataSospendi
                                                                                                                                                    ' on the same connection and transaction. A later
                                                                                                                                                    ' failure or rollback therefore also undoes the
                                                                                                                                                    ' suspensions already made.
                                                                                                                                                    For Each oggSosp As OggettoChiamata In listaTicketDaSospendere

                                                                                                                                                        ' Each dependent gets a fresh command that runs
                                                                                                                                                        ' SPChiamataSospendi as a stored procedure through
                                                                                                                                                        ' the server. That procedure's own checks and output
                                                                                                                                                        ' parameters therefore apply to every suspension.
                                                                                                                                                        comandoLocale = New SqlCommand("SPChiamataSospendi", connessioneLocale)
                                                                                                                                                        comandoLocale.CommandType = CommandType.StoredProcedure
                                                                                                                                                        comandoLocale.Transaction = transazioneLocale

                                                                                                                                                        ' Both output parameters are InputOutput and start
                                                                                                                                                        ' at 0 and "".
                                                                                                                                                        paramOutput01 = comandoLocale.Parameters.Add("@Ritorno", SqlDbType.Int)
                                                                                                                                                        paramOutput01.Value = 0
                                                                                                                                                        paramOutput01.Direction = ParameterDirection.InputOutput

                                                                                                                                                        ' The returned error text is limited to 2000
                                                                                                                                                        ' characters.
                                                                                                                                                        paramOutput02 = comandoLocale.Parameters.Add("@StringaErrore", SqlDbType.VarChar)
                                                                                                                                                        ' SqlClient refuses a variable-length output
                                                                                                                                                        ' parameter without an explicit size, so the size
                                                                                                                                                        ' must be set before the call.
                                                                                                                                                        paramOutput02.Size = 2000
                                                                                                                                                        paramOutput02.Direction = ParameterDirection.InputOutput
                                                                                                                                                        paramOutput02.Value = ""

                                                                                                                                                        ' The real suspension is requested, not a rights
                                                                                                                                                        ' test.
                                                                                                                                                        paramSospensione = comandoLocale.Parameters.Add("@SwTestaDirittiEsecuzione", SqlDbType.Bit)
                                                                                                                                                        paramSospensione.Value = False

                                                                                                                                                        ' The key comes from the collected object. The
                                                                                                                                                        ' organisation is the one of the closed ticket,
                                                                                                                                                        ' since the dependents query filters on it and the
                                                                                                                                                        ' list is filled with it.
                                                                                                                                                        paramSospensione = comandoLocale.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier)
                                                                                                                                                        paramSospensione.Value = oggSosp.SIDOrganizzazione

                                                                                                                                                        paramSospensione = comandoLocale.Parameters.Add("@SIDTipoChiamata", SqlDbType.UniqueIdentifier)
                                                                                                                                                        paramSospensione.Value = oggSosp.SIDTipoChiamata

                                                                                                                                                        paramSospensione = comandoLocale.Parameters.Add("@AnnoRiferimento", SqlDbType.SmallInt)
                                                                                                                                                        paramSospensione.Value = oggSosp.AnnoRiferimento

                                                                                                                                                        paramSospensione = comandoLocale.Parameters.Add("@NumeroChiamata", SqlDbType.Int)
                                                                                                                                                        ' Parameter types follow the key columns:
                                                                                                                                                        ' uniqueidentifier for the identifiers, smallint for
                                                                                                                                                        ' the year and int for the number.
                                                                                                                                                        paramSospensione.Value = oggSosp.NumeroChiamata

                                                                                                                                                        ' The suspension uses GUID_NULLO as its reason, an
                                                                                                                                                        ' empty work note and a non-public entry.
                                                                                                                                                        paramSospensione = comandoLocale.Parameters.Add("@SIDSospensione", SqlDbType.UniqueIdentifier)
                                                                                                                                                        paramSospensione.Value = GUID_NULLO

                                                                                                                                                        paramSospensione = comandoLocale.Parameters.Add("@TestoWorkinfo", SqlDbType.NVarChar)
                                                                                                                                                        paramSospensione.Value = ""

                                                                                                                                                        paramSospensione = comandoLocale.Parameters.Add("@SwPublic", SqlDbType.Bit)
                                                                                                                                                        paramSospensione.Value = False

                                                                                                                                                        versCorrente = 15
                                                                                                                                                        Try
                                                                                                                                                            ' The nested call runs inside this transaction, so
                                                                                                                                                            ' the rows it writes stay uncommitted until this
                                                                                                                                                            ' procedure commits or rolls back.
                                                                                                                                                            comandoLocale.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwOperazioneRiuscita = False
                                                                                                                                                            Ritorno = -1
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString())
                                                                                                                                                        End Try
                                                                                                                                                        If SwOperazioneRiuscita Then

                                                                                                                                                            ' If the output cannot be converted, Ritorno becomes
                                                                                                                                                            ' 0. The check below then treats that the same as a
                                                                                                                                                            ' failure.
                                                                                                                                                            Try
                                                                                                                                                                Ritorno = CInt(paramOutput01.Value)
                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                Ritorno = 0
                                                                                                                                                            End Try
                                                                                                                                                            Try
                                                                                                                                                                ' CStr cannot convert a NULL error text, and the
                                                                                                                                                                ' catch leaves an empty string instead.
                                                                                                                                                                StringaErrore = CStr(paramOutput02.Value)
                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                StringaErrore = ""
                                                                                                                                                            End Try
                                                                                                                                                            ' SPChiamataSospendi reports success with codes of 1
                                                                                                                                                            ' or more. On anything lower the loop stops and the
                                                                                                                                                            ' whole transaction is rolled back at the outer
                                                                                                                                                            ' check. Ritorno and StringaErrore keep the values
                                                                                                                                                            ' that procedure returned.
                                                                                                                                                            If Ritorno < 1 Then
                                                                                                                                                                SwOperazioneRiuscita = False
                                                                                                                                                                Exit For
                                                                                                                                                            End If

                                                                                                                                                        End If

                                                                                                                                                    Next

                                                                                                                                                    ' If any suspension failed, everything is rolled
                                                                                                                                                    ' back here and no log is written.
                                                                                                                                                    If SwOperazioneRiuscita Then

                                                                                                                                                        ' With logging off, the closure is committed without
                                                                                                                                                        ' state or modification log rows.
                                                                                                                                                        If AbilitaLogChiamateLookup Then
                                                                                                                                                            ' The modification log must be kept on this server.
                                                                                                                                                            ' Otherwise everything is rolled back with -94.
                                                                                                                                                            If TicketServerModificaLookup.Trim().ToUpper() = NomeServerLocale.Trim().ToUpper() Then

                                                                                                                                                                ' The state is read again after the update and
                                                                                                                                                                ' inside the transaction, so it reflects the
                                                                                                                                                                ' closure. StatoTemp still holds the state from
                                                                                                                                                                ' before the update. Both values feed the state log
                                                                                                                                                                ' and the field log below.
                                                                                                                                                                StatoChiusuraChiamata = Tran_LeggiStatoChiamata(connessioneLocale, transazioneLocale, CType(SIDOrganizzazione, Guid), CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer))

                                                                                                                                                                ' A state log row is written only when the closure
                                                                                                                                                                ' actually changed the computed state.
                                                                                                                                                                If StatoTemp <> StatoChiusuraChiamata Then

                                                                                                                                                                    ' Example: with ProgressivoLogStatoEAsseg 4, the
                                                                                                                                                                    ' counter becomes 5 and the state log row inserted
                                                                                                                                                                    ' next gets Progressivo 5. When the state did not
                                                                                                                                                                    ' change, neither is written.
                                                                                                                                                                    stringaLettura = "update StoricoChiamate"
                                                                                                                                                                    ' The state log progressive becomes
                                                                                                                                                                    ' ProgressivoLogStatoEAsseg + 1. The insert below
                                                                                                                                                                    ' must use the same number so that the counter in
                                                                                                                                                                    ' StoricoChiamate and the new log row stay paired.
                                                                                                                                                                    stringaLettura += " set UltimoProgressivoLogStatoEAssegnazioni = " + (ProgressivoLogStatoEAsseg + 1).ToString()
                                                                                                                                                                    stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"
                                                                                                                                                                    stringaLettura += "   and SIDTipoChiamata = '" + SIDTipoChiamata.ToString() + "'"
                                                                                                                                                                    stringaLettura += "   and AnnoRiferimento = " + AnnoRiferimento.ToString()
                                                                                                                                                                    stringaLettura += "   and NumeroChiamata = " + NumeroChiamata.ToString()

                                                                                                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                                                                                                    versCorrente = 16
                                                                                                                                                                    Try
                                                                                                                                                                        comandoLocale.ExecuteNonQuery()
                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                        SwOperazioneRiuscita = False
                                                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                                                                                                    End Try
                                                                                                                                                                    If SwOperazioneRiuscita Then

                                                                                                                                                                        ' inserisce la situazione su StoricoChiamateLogStatoEAssegnazioni
                                                                                                                                                                        stringaLettura = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                                                        ' The row records the state after the closure
                                                                                                                                                                        ' together with the ticket's unchanged assignment
                                                                                                                                                                        ' data, stamped with DataCorrente and the session
                                                                                                                                                                        ' operator.
                                                                                                                                                                        stringaLettura += "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                                                        stringaLettura += "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                                                                                        stringaLettura += "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                                                        stringaLettura += "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                        ' The new state is recomputed by FNTicketStatus
                                                                                                                                                                        ' within the insert. The support group and assigned
                                                                                                                                                                        ' operator are the values read before the closure,
                                                                                                                                                                        ' which this procedure does not change.
                                                                                                                                                                        stringaLettura += " values('" + SIDOrganizzazione.ToString() + "',"
                                                                                                                                                                        stringaLettura += "'" + SIDTipoChiamata.ToString() + "',"
                                                                                                                                                                        stringaLettura += AnnoRiferimento.ToString() + ","
                                                                                                                                                                        stringaLettura += NumeroChiamata.ToString() + ","
                                                                                                                                                                        stringaLettura += (ProgressivoLogStatoEAsseg + 1).ToString() + ","
                                                                                                                                                                        stringaLettura += "dbo.FNTicketStatus('" + SIDOrganizzazione.ToString() + "',"
                                                                                                                                                                        stringaLettura += "'" + SIDTipoChiamata.ToString() + "',"
                                                                                                                                                                        stringaLettura += AnnoRiferimento.ToString() + ","
                                                                                                                                                                        stringaLettura += NumeroChiamata.ToString() + "),"
                                                                                                                                                                        stringaLettura += "'" + SIDTipoGruppoSupporto1Temp.ToString() + "',"
                                                                                                                                                                        stringaLettura += "'" + SIDTipoGruppoSupporto2Temp.ToString() + "',"
                                                                                                                                                                        stringaLettura += "'" + SIDGruppoSupportoTemp.ToString() + "',"
                                                                                                                                                                        ' The assigned operator logged is the one read
                                                                                                                                                                        ' before the closure. A NULL read earlier is passed
                                                                                                                                                                        ' here as Nothing.
                                                                                                                                                                        stringaLettura += BinaryToSQLString(SIDOperatoreAssegnatoTemp) + ","
                                                                                                                                                                        stringaLettura += TimeToSQLString(DataCorrente) + ","
                                                                                                                                                                        stringaLettura += BinaryToSQLString(SIDOperatoreNTOperazione) + ")"

                                                                                                                                                                        comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)
                                                                                                                                                                        comandoLocale.Transaction = transazioneLocale

                                                                                                                                                                        versCorrente = 17
                                                                                                                                                                        Try
                                                                                                                                                                            comandoLocale.ExecuteNonQuery()
                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                            SwOperazioneRiuscita = False
                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                                            pipe.Send(StringaErrore.ToString())
                                                                                                                                                                        End Try
                                                                                                                                                                    Else
                                                                                                                                                                        ' The failure is already marked, so the check at the
                                                                                                                                                                        ' end rolls back with -1.
                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                    End If

                                                                                                                                                                End If

                                                                                                                                                                ' scrittura del log di modifiche del record
                                                                                                                                                                If SwOperazioneRiuscita Then

                                                                                                                                                                    ' With logging enabled, the header row is written on
                                                                                                                                                                    ' every closure, even when no solution field
                                                                                                                                                                    ' changed. The field-level rows below are added only
                                                                                                                                                                    ' for the values that differ.
                                                                                                                                                                    stringaLettura = "insert into StoricoChiamateLogModifiche"
                                                                                                                                                                    ' The header row carries only key, progressive, date
                                                                                                                                                                    ' and operator. What changed is recorded in the
                                                                                                                                                                    ' field rows written after it with the same
                                                                                                                                                                    ' progressive.
                                                                                                                                                                    stringaLettura += " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                                                    stringaLettura += " DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                    stringaLettura += " values('" + SIDOrganizzazione.ToString() + "',"
                                                                                                                                                                    stringaLettura += "'" + SIDTipoChiamata.ToString() + "',"
                                                                                                                                                                    stringaLettura += AnnoRiferimento.ToString() + ", " + NumeroChiamata.ToString() + ", "
                                                                                                                                                                    stringaLettura += CStr(UltimoProgressivoMod) + ","
                                                                                                                                                                    stringaLettura += TimeToSQLString(DataCorrente) + ","
                                                                                                                                                                    stringaLettura += BinaryToSQLString(SIDOperatoreNTOperazione) + ")"

                                                                                                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                                                                                                    versCorrente = 18
                                                                                                                                                                    Try
                                                                                                                                                                        comandoLocale.ExecuteNonQuery()
                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                        SwOperazioneRiuscita = False
                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                                                                                                    End Try
                                                                                                                                                                End If

                                                                                                                                                                ' The old and new states are logged as their numeric
                                                                                                                                                                ' byte values in text form.
                                                                                                                                                                If SwOperazioneRiuscita AndAlso StatoTemp <> StatoChiusuraChiamata Then
                                                                                                                                                                    'registra la modifica dello stato della chiamata
                                                                                                                                                                    stringaLettura = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                                                        AnnoRiferimento, _
                                                                                                                                                                        NumeroChiamata, _
                                                                                                                                                                        UltimoProgressivoMod, _
                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoStatusChiamata, _
                                                                                                                                                                        CByte(StatoTemp).ToString(), _
                                                                                                                                                                        CByte(StatoChiusuraChiamata).ToString())

                                                                                                                                                                    ' The helper returns the SQL text for one field row
                                                                                                                                                                    ' of the modification log, and this command runs it
                                                                                                                                                                    ' in the same transaction. The same helper serves
                                                                                                                                                                    ' each changed field, with a different
                                                                                                                                                                    ' CodiceCampoModificatoInChiamata value and the old
                                                                                                                                                                    ' and new values as text.
                                                                                                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                                                                                                    versCorrente = 19
                                                                                                                                                                    Try
                                                                                                                                                                        comandoLocale.ExecuteNonQuery()
                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                        SwOperazioneRiuscita = False
                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                                                                                                    End Try
                                                                                                                                                                End If

                                                                                                                                                                ' The old value comes from the ticket row and the
                                                                                                                                                                ' new one from the caller. When the stored type was
                                                                                                                                                                ' NULL, GUID_NULLO's text is logged as the old
                                                                                                                                                                ' value.
                                                                                                                                                                If SwOperazioneRiuscita AndAlso SIDTipoSoluzione1Temp <> SIDTipoSoluzione1 Then
                                                                                                                                                                    stringaLettura = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, _
                                                                                                                                                                        SIDTipoChiamata, _
                                                                                                                                                                        AnnoRiferimento, _
                                                                                                                                                                        NumeroChiamata, _
                                                                                                                                                                        UltimoProgressivoMod, _
                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione1, _
                                                                                                                                                                        SIDTipoSoluzione1Temp.ToString(), _
                                                                                                                                                                        SIDTipoSoluzione1.ToString())

                                                                                                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                                                                                                    versCorrente = 20
                                                                                                                                                                    Try
                                                                                                                                                                        comandoLocale.ExecuteNonQuery()
                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                        SwOperazioneRiuscita = False
                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                                                                                                    End Try
                                                                                                                                                                End If

                                                                                                                                                                ' Each field check also tests the success flag, so
                                                                                                                                                                ' the first failing insert skips every later field
                                                                                                                                                                ' row.
                                                                                                                                                                If SwOperazioneRiuscita AndAlso SIDTipoSoluzione2Temp <> SIDTipoSoluzione2 Then
                                                                                                                                                                    stringaLettura = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, _
                                                                                                                                                                        SIDTipoChiamata, _
                                                                                                                                                                        AnnoRiferimento, _
                                                                                                                                                                        NumeroChiamata, _
                                                                                                                                                                        UltimoProgressivoMod, _
                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione2, _
                                                                                                                                                                        SIDTipoSoluzione2Temp.ToString(), _
                                                                                                                                                                        SIDTipoSoluzione2.ToString())

                                                                                                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                                                                                                    versCorrente = 21
                                                                                                                                                                    Try
                                                                                                                                                                        comandoLocale.ExecuteNonQuery()
                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                        SwOperazioneRiuscita = False
                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                                                                                                    End Try
                                                                                                                                                                End If

                                                                                                                                                                If SwOperazioneRiuscita AndAlso SIDTipoSoluzione3Temp <> SIDTipoSoluzione3 Then
                                                                                                                                                                    stringaLettura = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, _
                                                                                                                                                                        SIDTipoChiamata, _
                                                                                                                                                                        AnnoRiferimento, _
                                                                                                                                                                        NumeroChiamata, _
                                                                                                                                                                        UltimoProgressivoMod, _
                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione3, _
                                                                                                                                                                        SIDTipoSoluzione3Temp.ToString(), _
                                                                                                                                                                        SIDTipoSoluzione3.ToString())

                                                                                                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                                                                                                    versCorrente = 22
                                                                                                                                                                    Try
                                                                                                                                                                        comandoLocale.ExecuteNonQuery()
                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                        SwOperazioneRiuscita = False
                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                                                                                                    End Try
                                                                                                                                                                End If

                                                                                                                                                                ' The old note was trimmed when read, while the new
                                                                                                                                                                ' one is logged as sent, so trailing spaces appear
                                                                                                                                                                ' only on the new side of the row.
                                                                                                                                                                If SwOperazioneRiuscita AndAlso NoteSoluzioneTemp.Trim() <> NoteSoluzione.ToString().Trim() Then
                                                                                                                                                                    stringaLettura = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, _
                                                                                                                                                                        SIDTipoChiamata, _
                                                                                                                                                                        AnnoRiferimento, _
                                                                                                                                                                        NumeroChiamata, _
                                                                                                                                                                        UltimoProgressivoMod, _
                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoNoteSoluzione, _
                                                                                                                                                                        NoteSoluzioneTemp, _
                                                                                                                                                                        CStr(NoteSoluzione))

                                                                                                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                                                                                                    versCorrente = 23
                                                                                                                                                                    Try
                                                                                                                                                                        comandoLocale.ExecuteNonQuery()
                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                        SwOperazioneRiuscita = False
                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                                                                                                    End Try
                                                                                                                                                                End If

                                                                                                                                                                'registra l'azzeramento della data di lavorazione corrente
                                                                                                                                                                If SwOperazioneRiuscita AndAlso DataLavorazCorrenteTemp <> DATA_DUMMY Then
                                                                                                                                                                    ' DATA_DUMMY is logged as the new value to mean
                                                                                                                                                                    ' "cleared". It is the same marker used on read for
                                                                                                                                                                    ' an empty date.
                                                                                                                                                                    stringaLettura = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, _
                                                                                                                                                                        SIDTipoChiamata, _
                                                                                                                                                                        AnnoRiferimento, _
                                                                                                                                                                        NumeroChiamata, _
                                                                                                                                                                        UltimoProgressivoMod, _
                                                                                                                                                                        CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, _
                                                                                                                                                                        DataLavorazCorrenteTemp, _
                                                                                                                                                                        CType(DATA_DUMMY, DateTime))

                                                                                                                                                                    ' The work date uses StringaModificaChiamataData
                                                                                                                                                                    ' instead of the text helper, and the old date and
                                                                                                                                                                    ' DATA_DUMMY are passed as DateTime values.
                                                                                                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                                                                                                    versCorrente = 24
                                                                                                                                                                    Try
                                                                                                                                                                        comandoLocale.ExecuteNonQuery()
                                                                                                                                                                    Catch ex As Exception
                                                                                                                                                                        SwOperazioneRiuscita = False
                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                                                                                                    End Try
                                                                                                                                                                End If

                                                                                                                                                                If SwOperazioneRiuscita Then
                                                                                                                                                                    ' Completion is logged only when the stored value
                                                                                                                                                                    ' was not already 100.
                                                                                                                                                                    If PercCompletamentoTemp <> 100 Then

                                                                                                                                                                        ' Example: stored completion 60 gives a row from
                                                                                                                                                                        ' '60' to '100', and stored 100 gives no row.
                                                                                                                                                                        stringaLettura = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, _
                                                                                                                                                                            SIDTipoChiamata, _
                                                                                                                                                                            AnnoRiferimento, _
                                                                                                                                                                            NumeroChiamata, _
                                                                                                                                                                            UltimoProgressivoMod, _
                                                                                                                                                                            CodiceCampoModificatoInChiamata.CampoPercentualeCompletamento, _
                                                                                                                                                                            PercCompletamentoTemp.ToString(), _
                                                                                                                                                                            CStr(100))

                                                                                                                                                                        comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                                                        comandoLocale.Transaction = transazioneLocale

                                                                                                                                                                        versCorrente = 25
                                                                                                                                                                        Try
                                                                                                                                                                            comandoLocale.ExecuteNonQuery()
                                                                                                                                                                        Catch ex As Exception
                                                                                                                                                                            SwOperazioneRiuscita = False
                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                                                            pipe.Send(StringaErrore.ToString())
                                                                                                                                                                        End Try

                                                                                                                                                                    End If
                                                                                                                                                                End If

                                                                                                                                                            Else
                                                                                                                                                                ' Rejecting the log server here also rolls back the
                                                                                                                                                                ' closing update, the end of the work period and any
                                                                                                                                                                ' suspensions already made.
                                                                                                                                                                SwOperazioneRiuscita = False
                                                                                                                                                                Ritorno = -94
                                                                                                                                                            End If
                                                                                                                                                        End If

                                                                                                                                                        ' A successful closure ends with Ritorno 25, which
                                                                                                                                                        ' overwrites any code left by the suspension loop.
                                                                                                                                                        ' The mails receive the values from before the
                                                                                                                                                        ' closure: the old state, old solution types, old
                                                                                                                                                        ' notes and old completion percentage.
                                                                                                                                                        If SwOperazioneRiuscita Then

                                                                                                                                                            ' invio dei messaggi di chiusura della chiamata
                                                                                                                                                            Ritorno = 25
                                                                                                                                                            ' Mails are prepared only after every update and log
                                                                                                                                                            ' row has succeeded. A failure before this point
                                                                                                                                                            ' returns without any mail.
                                                                                                                                                            OggMail = New OggettoMail(connessioneLocale, transazioneLocale, SIDOrganizzazione)
                                                                                                                                                            ' An exception thrown inside the mail step escapes
                                                                                                                                                            ' to the outer handler, unlike a False result, and
                                                                                                                                                            ' rolls back the whole closure with -1.
                                                                                                                                                            If Not OggMail.InviaMessaggi_TicketChiusura(SIDTipoChiamata, AnnoRiferimento, _
                                                                                                                                                                NumeroChiamata, _
                                                                                                                                                                StatoTemp, _
                                                                                                                                                                SIDTipoSoluzione1Temp, _
                                                                                                                                                                SIDTipoSoluzione2Temp, _
                                                                                                                                                                SIDTipoSoluzione3Temp, _
                                                                                                                                                                NoteSoluzioneTemp, _
                                                                                                                                                                PercCompletamentoTemp) Then

                                                                                                                                                                ' A mail failure does not undo the closure. The
                                                                                                                                                                ' transaction is still committed and only Ritorno
                                                                                                                                                                ' shows the failure.
                                                                                                                                                                Ritorno = 20

                                                                                                                                                            End If

                                                                                                                                                            ' The commit follows the mail step, so OggettoMail
                                                                                                                                                            ' works with the transaction still open.
                                                                                                                                                            transazioneLocale.Commit()
                                                                                                                                                        Else
                                                                                                                                                            ' No code is set here: Ritorno keeps the value set
                                                                                                                                                            ' by whichever step failed.
                                                                                                                                                            transazioneLocale.Rollback()
                                                                                                                                                        End If
                                                                                                                                                    Else
                                                                                                                                                        ' Reached when a suspension failed. Ritorno then
                                                                                                                                                        ' holds SPChiamataSospendi's code below 1 with that
                                                                                                                                                        ' procedure's text, or -1 with this procedure's step
                                                                                                                                                        ' 0015 text when the call threw.
                                                                                                                                                        transazioneLocale.Rollback()
                                                                                                                                                    End If
                                                                                                                                                Else
                                                                                                                                                    ' -1 here means the dependents query could not run.
                                                                                                                                                    transazioneLocale.Rollback()
                                                                                                                                                    Ritorno = -1
                                                                                                                                                End If
                                                                                                                                            Else
                                                                                                                                                transazioneLocale.Rollback()
                                                                                                                                            End If
                                                                                                                                        Else
                                                                                                                                            ' Ritorno already holds -302 or -1 from the work
                                                                                                                                            ' period step.
                                                                                                                                            transazioneLocale.Rollback()
                                                                                                                                        End If
                                                                                                                                    Else
                                                                                                                                        ' -1 here means the closing update itself failed.
                                                                                                                                        transazioneLocale.Rollback()
                                                                                                                                        Ritorno = -1
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    transazioneLocale.Rollback()
                                                                                                                                    Ritorno = -391
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                ' -1 here means the closure authorisation query
                                                                                                                                ' could not run, not that it refused the closure.
                                                                                                                                transazioneLocale.Rollback()
                                                                                                                                Ritorno = -1
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            transazioneLocale.Rollback()
                                                                                                                            Ritorno = -367
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        transazioneLocale.Rollback()
                                                                                                                        Ritorno = -366
                                                                                                                    End If
                                                                                                                Else

                                                                                                                    ' chiamata gia' chiusa: aggiorna solo i dati della soluzione
                                                                                                                    stringaLettura = "update StoricoChiamate"
                                                                                                                    ' In the already closed case, DataChiusura,
                                                                                                                    ' PercentualeCompletamento, the reopening fields and
                                                                                                                    ' DataLavorazioneCorrente stay as they are. No
                                                                                                                    ' dependent ticket is suspended.
                                                                                                                    ' SIDOperatoreChiusura is replaced by the current
                                                                                                                    ' operator.
                                                                                                                    stringaLettura += " set SIDOperatoreChiusura = " + BinaryToSQLString(SIDOperatoreNTOperazione) + ","
                                                                                                                    stringaLettura += "   SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString() + "',"
                                                                                                                    stringaLettura += "   SIDTipoSoluzione2 = '" + SIDTipoSoluzione2.ToString() + "',"
                                                                                                                    stringaLettura += "   SIDTipoSoluzione3 = '" + SIDTipoSoluzione3.ToString() + "',"
                                                                                                                    ' As in the closing branch, the notes are stored
                                                                                                                    ' untrimmed.
                                                                                                                    stringaLettura += "   Notesoluzione = '" + FormattaStringaPerQuerySQL(NoteSoluzione.ToString()) + "',"
                                                                                                                    ' DataModifica moves to DataCorrente here too, so
                                                                                                                    ' the -96 check of a later call compares against
                                                                                                                    ' this instant.
                                                                                                                    stringaLettura += "   DataModifica = " + TimeToSQLString(DataCorrente) + ","
                                                                                                                    stringaLettura += "   SIDOperatoreModifica = " + BinaryToSQLString(SIDOperatoreNTOperazione) + ","
                                                                                                                    ' When logging is off, UltimoProgressivoMod was not
                                                                                                                    ' increased, so the stored progressive is written
                                                                                                                    ' back unchanged.
                                                                                                                    stringaLettura += "   UltimoProgressivoModifica = " + CStr(UltimoProgressivoMod)
                                                                                                                    stringaLettura += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString() + "'"
                                                                                                                    stringaLettura += "   and SIDTipoChiamata = '" + SIDTipoChiamata.ToString() + "'"
                                                                                                                    stringaLettura += "   and AnnoRiferimento = " + AnnoRiferimento.ToString()
                                                                                                                    stringaLettura += "   and NumeroChiamata = " + NumeroChiamata.ToString()

                                                                                                                    comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                    comandoLocale.Transaction = transazioneLocale

                                                                                                                    versCorrente = 26
                                                                                                                    Try
                                                                                                                        comandoLocale.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        SwOperazioneRiuscita = False
                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                        pipe.Send(StringaErrore.ToString())
                                                                                                                    End Try

                                                                                                                    If SwOperazioneRiuscita Then

                                                                                                                        ' With logging off, the update is committed with
                                                                                                                        ' Ritorno 11 and no mails are sent.
                                                                                                                        If AbilitaLogChiamateLookup Then

                                                                                                                            ' With logging on but kept on another server, the
                                                                                                                            ' update is rolled back with -94.
                                                                                                                            If TicketServerModificaLookup.Trim().ToUpper() = NomeServerLocale.Trim().ToUpper() Then

                                                                                                                                ' There is no state log row in this path. The state
                                                                                                                                ' is not changed, and only the solution types and
                                                                                                                                ' notes are logged field by field.
                                                                                                                                stringaLettura = "insert into StoricoChiamateLogModifiche"
                                                                                                                                ' The header row is written even when no solution
                                                                                                                                ' field changed, as in the closing branch.
                                                                                                                                stringaLettura += " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                                                                                                                stringaLettura += " ProgressivoModifica, DataModifica, SIDOperatoreModifica)"
                                                                                                                                stringaLettura += " values('" + SIDOrganizzazione.ToString() + "',"
                                                                                                                                stringaLettura += "'" + SIDTipoChiamata.ToString() + "',"
                                                                                                                                stringaLettura += AnnoRiferimento.ToString() + ", " + NumeroChiamata.ToString() + ", "
                                                                                                                                stringaLettura += CStr(UltimoProgressivoMod) + ","
                                                                                                                                stringaLettura += TimeToSQLString(DataCorrente) + ","
                                                                                                                                stringaLettura += BinaryToSQLString(SIDOperatoreNTOperazione) + ")"

                                                                                                                                comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                comandoLocale.Transaction = transazioneLocale

                                                                                                                                versCorrente = 27
                                                                                                                                Try
                                                                                                                                    comandoLocale.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    SwOperazioneRiuscita = False
                                                                                                                                    StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                    pipe.Send(StringaErrore.ToString())
                                                                                                                                End Try

                                                                                                                                If SwOperazioneRiuscita Then

                                                                                                                                    ' No SwOperazioneRiuscita test is needed on this
                                                                                                                                    ' first field, because the enclosing block runs only
                                                                                                                                    ' on success.
                                                                                                                                    If SIDTipoSoluzione1Temp <> SIDTipoSoluzione1 Then

                                                                                                                                        stringaLettura = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                            AnnoRiferimento, _
                                                                                                                                            NumeroChiamata, _
                                                                                                                                            UltimoProgressivoMod, _
                                                                                                                                            CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione1, _
                                                                                                                                            SIDTipoSoluzione1Temp.ToString(), _
                                                                                                                                            SIDTipoSoluzione1.ToString())

                                                                                                                                        comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                        comandoLocale.Transaction = transazioneLocale

                                                                                                                                        versCorrente = 28
                                                                                                                                        Try
                                                                                                                                            comandoLocale.ExecuteNonQuery()
                                                                                                                                        Catch ex As Exception
                                                                                                                                            SwOperazioneRiuscita = False
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                            pipe.Send(StringaErrore.ToString())
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    If SwOperazioneRiuscita AndAlso SIDTipoSoluzione2Temp <> SIDTipoSoluzione2 Then

                                                                                                                                        stringaLettura = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, _
                                                                                                                                            SIDTipoChiamata, _
                                                                                                                                            AnnoRiferimento, _
                                                                                                                                            NumeroChiamata, _
                                                                                                                                            UltimoProgressivoMod, _
                                                                                                                                            CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione2, _
                                                                                                                                            SIDTipoSoluzione2Temp.ToString(), _
                                                                                                                                            SIDTipoSoluzione2.ToString())

                                                                                                                                        comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                        comandoLocale.Transaction = transazioneLocale

                                                                                                                                        versCorrente = 29
                                                                                                                                        Try
                                                                                                                                            comandoLocale.ExecuteNonQuery()
                                                                                                                                        Catch ex As Exception
                                                                                                                                            SwOperazioneRiuscita = False
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                            pipe.Send(StringaErrore.ToString())
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    If SwOperazioneRiuscita AndAlso SIDTipoSoluzione3Temp <> SIDTipoSoluzione3 Then

                                                                                                                                        stringaLettura = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, _
                                                                                                                                            SIDTipoChiamata, _
                                                                                                                                            AnnoRiferimento, _
                                                                                                                                            NumeroChiamata, _
                                                                                                                                            UltimoProgressivoMod, _
                                                                                                                                            CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione3, _
                                                                                                                                            SIDTipoSoluzione3Temp.ToString(), _
                                                                                                                                            SIDTipoSoluzione3.ToString())

                                                                                                                                        comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                        comandoLocale.Transaction = transazioneLocale

                                                                                                                                        versCorrente = 30
                                                                                                                                        Try
                                                                                                                                            comandoLocale.ExecuteNonQuery()
                                                                                                                                        Catch ex As Exception
                                                                                                                                            SwOperazioneRiuscita = False
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                            pipe.Send(StringaErrore.ToString())
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    'scrittura nel log della modifica delle note di soluzione
                                                                                                                                    If SwOperazioneRiuscita AndAlso NoteSoluzioneTemp.Trim() <> NoteSoluzione.ToString().Trim() Then

                                                                                                                                        stringaLettura = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, _
                                                                                                                                            AnnoRiferimento, _
                                                                                                                                            NumeroChiamata, _
                                                                                                                                            UltimoProgressivoMod, _
                                                                                                                                            CodiceCampoModificatoInChiamata.CampoNoteSoluzione, _
                                                                                                                                            NoteSoluzioneTemp, _
                                                                                                                                            NoteSoluzione.ToString())

                                                                                                                                        comandoLocale = New SqlCommand(stringaLettura, connessioneLocale)

                                                                                                                                        comandoLocale.Transaction = transazioneLocale

                                                                                                                                        versCorrente = 31
                                                                                                                                        Try
                                                                                                                                            comandoLocale.ExecuteNonQuery()
                                                                                                                                        Catch ex As Exception
                                                                                                                                            SwOperazioneRiuscita = False
                                                                                                                                            Ritorno = -1
                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString() + " - " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
                                                                                                                                            pipe.Send(StringaErrore.ToString())
                                                                                                                                        End Try

                                                                                                                                    End If

                                                                                                                                    If SwOperazioneRiuscita Then

                                                                                                                                        OggMail = New OggettoMail(connessioneLocale, transazioneLocale, SIDOrganizzazione)
                                                                                                                                        ' Ritorno is 2 when the mails are sent and 20 when
                                                                                                                                        ' they are not. The transaction is committed in both
                                                                                                                                        ' cases.
                                                                                                                                        If OggMail.InviaMessaggi_TicketChiusura(SIDTipoChiamata, AnnoRiferimento, _
                                                                                                                                            NumeroChiamata, _
                                                                                                                                            StatoTemp, _
                                                                                                                                            SIDTipoSoluzione1Temp, _
                                                                                                                                            SIDTipoSoluzione2Temp, _
                                                                                                                                            SIDTipoSoluzione3Temp, _
                                                                                                                                            NoteSoluzioneTemp, _
                                                                                                                                            PercCompletamentoTemp) Then
                                                                                                                                            Ritorno = 2
                                                                                                                                        Else
                                                                                                                                            Ritorno = 20
                                                                                                                                        End If

                                                                                                                                        transazioneLocale.Commit()
                                                                                                                                    Else
                                                                                                                                        ' Reached when a field log row failed. The catch of
                                                                                                                                        ' that step already set -1.
                                                                                                                                        transazioneLocale.Rollback()
                                                                                                                                        Ritorno = -1
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    ' -1 here means the header row of the modification
                                                                                                                                    ' log could not be inserted.
                                                                                                                                    transazioneLocale.Rollback()
                                                                                                                                    Ritorno = -1
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                transazioneLocale.Rollback()
                                                                                                                                Ritorno = -94
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            transazioneLocale.Commit()
                                                                                                                            Ritorno = 11
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        ' -1 here means the update of the solution data
                                                                                                                        ' failed.
                                                                                                                        transazioneLocale.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If

                                                                                                                End If
                                                                                                            Else
                                                                                                                'operatore non autorizzato ad eseguire questa operazione
                                                                                                                transazioneLocale.Rollback()
                                                                                                                Ritorno = -384
                                                                                                            End If
                                                                                                        Else
                                                                                                            transazioneLocale.Rollback()
                                                                                                            ' -1 here means the group authorisation query could
                                                                                                            ' not run.
                                                                                                            Ritorno = -1
                                                                                                        End If
                                                                                                    Else
                                                                                                        transazioneLocale.Rollback()
                                                                                                        Ritorno = -101
                                                                                                    End If
                                                                                                Else
                                                                                                    transazioneLocale.Rollback()
                                                                                                    Ritorno = -250
                                                                                                End If
                                                                                            Else
                                                                                                transazioneLocale.Rollback()
                                                                                                ' -1 here means the TipiSoluzione3 query could not
                                                                                                ' run, as distinct from a missing type 3 row.
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else
                                                                                            transazioneLocale.Rollback()
                                                                                            Ritorno = -249
                                                                                        End If
                                                                                    Else
                                                                                        transazioneLocale.Rollback()
                                                                                        ' -1 here means the TipiSoluzione2 query could not
                                                                                        ' run, as distinct from -249.
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    transazioneLocale.Rollback()
                                                                                    Ritorno = -248
                                                                                End If
                                                                            Else
                                                                                transazioneLocale.Rollback()
                                                                                ' -1 here means the TipiSoluzione1 query could not
                                                                                ' run, as distinct from -248.
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            transazioneLocale.Rollback()
                                                                            Ritorno = -99
                                                                        End If
                                                                    Else
                                                                        transazioneLocale.Rollback()
                                                                        Ritorno = -96
                                                                    End If
                                                                Else
                                                                    transazioneLocale.Rollback()
                                                                    Ritorno = -98
                                                                End If
                                                            Else
                                                                transazioneLocale.Rollback()
                                                                Ritorno = -120
                                                            End If
                                                        Else
                                                            transazioneLocale.Rollback()
                                                            Ritorno = -363
                                                        End If
                                                    Else
                                                        transazioneLocale.Rollback()
                                                        Ritorno = -97
                                                    End If
                                                Else
                                                    transazioneLocale.Rollback()
                                                    ' -1 here means the ticket read failed to run, while
                                                    ' a ticket that is simply missing gives -97.
                                                    Ritorno = -1
                                                End If
                                            Else
                                                transazioneLocale.Rollback()
                                                Ritorno = -6
                                            End If
                                        Else
                                            transazioneLocale.Rollback()
                                            Ritorno = -5
                                        End If
                                    Else
                                        transazioneLocale.Rollback()
                                        ' -1 here means the organisation read failed to run, while
                                        ' an unknown organisation gives -5.
                                        Ritorno = -1
                                    End If
                                Else
                                    transazioneLocale.Rollback()
                                    Ritorno = -4
                                End If
                            Else
                                transazioneLocale.Rollback()
                                ' -1 here means the Configurazione read failed to run.
                                Ritorno = -1
                            End If
                        Else
                            transazioneLocale.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        transazioneLocale.Rollback()
                        ' -1 here means LX001 raised an error while running.
                        Ritorno = -1
                    End If
                Else
                    transazioneLocale.Rollback()
                    ' -1 here means the LX001 command object could not be created.
                    Ritorno = -1
                End If
            Else
                transazioneLocale.Rollback()
                ' -1 here means the server name and SID query failed.
                Ritorno = -1
            End If

        Catch ex As Exception
            ' "LP:" marks an exception caught here rather than at a single step. versCorrente
            ' is the last step reached. Example: "[SPChiamataMiaChiudi - 0000 - LP: 0012] - "
            ' followed by the message means the failure happened at or after the closing
            ' update.
            StringaErrore = "[" + ProceduraCorrente.ToString() + " - 0000 - LP: " + Right("0000" + versCorrente.ToString(), 4) + "] - " + ex.Message
            pipe.Send(StringaErrore.ToString())

            ' The reader is closed before the rollback, so no reader is active on the connection
            ' when the transaction ends. An exception while reading a row, such as a NULL in a
            ' column read without fallback, leaves the reader open.
            If Not drLocale Is Nothing AndAlso Not drLocale.IsClosed Then drLocale.Close()
            ' transazioneLocale is Nothing when the failure happens before BeginTransaction,
            ' for example when the context connection cannot be opened.
            If transazioneLocale IsNot Nothing Then
                ' After this rollback, Ritorno is forced to -1 and replaces any code a step had
                ' already set.
                transazioneLocale.Rollback()
            End If
            ' ritorno con errore generico "-1": si e' verificato un errore di caricamento dei
            ' dati necessari sul database o i dati non sono coerenti
            Ritorno = -1
        Finally
            ' Finally runs on every exit, including the early return of the rights test. Disposing
            ' the context connection releases only this object, and the caller's session goes on.
            If Not connessioneLocale Is Nothing Then connessioneLocale.Dispose()
        End Try

    End Sub

End Class
