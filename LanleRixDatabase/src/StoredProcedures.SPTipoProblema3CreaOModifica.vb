' Creates a third-level problem type in TipiProblema3, or updates an existing one, as a SQL CLR
' stored procedure that works on the caller's context connection inside one local transaction.
' Once the caller's flags are made consistent, the call must pass an LX001 handshake, a check that
' the database is not being updated, organization and home-server checks, and the LX002 and
' configuration reads. The default supplier, contract, priority, coverage and support-group
' choices are then verified level by level, and the flags are capped by the parent TipiProblema2
' row. Finally the row is inserted with fourteen default child rows, or updated. Ritorno and
' StringaErrore carry the outcome.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server


Partial Public Class StoredProcedures
    ''' <summary>
    ''' The SqlProcedure attribute registers this shared method as a CLR stored procedure. Its ByRef
    ''' parameters marked Out become the OUTPUT parameters Ritorno and StringaErrore.
    ''' NoteTipoProblema3 carries MaxSize -1, so it maps to an unlimited-length string instead of a
    ''' bounded one. The body sends no result set: the caller learns the outcome from those two
    ''' outputs and from the text messages sent through SqlContext.Pipe when a step throws.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPTipoProblema3CreaOModifica( _
         <Out()> ByRef Ritorno As SqlInt32, _
         <Out()> ByRef StringaErrore As SqlString, _
         ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
         ByVal SIDOrganizzazione As SqlGuid, _
         ByVal SIDTipoProblema1 As SqlGuid, _
         ByVal SIDTipoProblema2 As SqlGuid, _
         ByVal SIDTipoProblema3 As SqlGuid, _
         ByVal DescrizioneTipoProblema3 As SqlString, _
         ByVal SwDisabled As SqlBoolean, _
         ByVal SwUtilizzabileSenzaFornitoreEContratto As SqlBoolean, _
         ByVal SwUtilizzabileConFornitoreEContratto As SqlBoolean, _
         ByVal SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto As SqlBoolean, _
         ByVal SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata As SqlBoolean, _
         ByVal SIDFornitoreSupportoPredefinitoAperturaChiamata As SqlGuid, _
         ByVal SIDContrattoPredefinitoAperturaChiamata As SqlGuid, _
         ByVal SIDPrioritàPredefinitoAperturaChiamata As SqlGuid, _
         ByVal SIDCoperturaPredefinitoAperturaChiamata As SqlGuid, _
         ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione As SqlBoolean, _
         ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura As SqlBoolean, _
         ByVal SwIlTicketRichiedeApprovazioneEsplicita As SqlBoolean, _
         ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione As SqlBoolean, _
         ByVal SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata As SqlBoolean, _
         ByVal SIDTipoGruppoSupporto1PredefinitoAperturaChiamata As SqlGuid, _
         ByVal SIDTipoGruppoSupporto2PredefinitoAperturaChiamata As SqlGuid, _
         ByVal SIDGruppoSupportoPredefinitoAperturaChiamata As SqlGuid, _
         ByVal SwAutorizzatoPerServiziEnterprise As SqlBoolean, _
         ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers As SqlBoolean, _
         ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As SqlBoolean, _
         ByVal SwAutorizzatoPerPostazioni As SqlBoolean, _
         ByVal SwAutorizzatoPerPostazioniOggettiHardwareContenuti As SqlBoolean, _
         ByVal SwAutorizzatoPerPostazioniConsentiAperturaAllUsers As SqlBoolean, _
         ByVal SwAutorizzatoPerPostazioniConsentiAperturaSelfService As SqlBoolean, _
         ByVal SwAutorizzatoPerOggettiHardware As SqlBoolean, _
         ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers As SqlBoolean, _
         ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService As SqlBoolean, _
         <SqlFacet(MaxSize:=-1)> ByVal NoteTipoProblema3 As SqlString _
        )

        ' One error flag shared by every step. Once a query throws, it is set and stays True, so
        ' each later If Not SwErrore block is skipped and the matching Else branch rolls back with
        ' Ritorno -1. It is also set, with no text in StringaErrore, when a read that needs a row
        ' comes back empty, as at step 9 and in the authorization levels. In those levels the code
        ' returned comes from the organization comparison, not from this flag.
        Dim SwErrore As Boolean
        ' Starts as Nothing so the outer Catch can tell whether a transaction was begun before
        ' calling Rollback on it. It stays Nothing on the rights probe and when opening the
        ' connection fails. Otherwise it is the single transaction given to every command created
        ' afterwards, so one Commit or Rollback covers the whole call.
        Dim tr As SqlTransaction = Nothing
        ' The constant does two jobs. The enum's ToString yields its member name, which opens
        ' every StringaErrore text so the caller can see which procedure failed. Its numeric value
        ' is sent to LX001 as @I_P03. Changing this member therefore changes both the error prefix
        ' and what LX001 receives.
        Const ThisPrc As TipoProcedura = TipoProcedura.SPTipoProblema3CreaOModifica

        ' Reused for every statement in the body: each New SqlCommand replaces the previous
        ' object. Each one is given Cmd.Transaction = tr right after creation, because ADO.NET
        ' will not execute a command on a connection with a pending local transaction unless the
        ' command is enlisted in it. Any statement added to this procedure needs the same
        ' assignment, or it throws and ends the call with -1.
        Dim Cmd As SqlCommand
        ' Remains Nothing until the rights probe is passed, so the Finally block closes a
        ' connection only when one was created. The connection is the caller's own session, not a
        ' new network connection.
        Dim Dbc As SqlConnection = Nothing
        ' Captured once and reused for the day and month inputs of LX001, for the year check on
        ' its reply, and for every DataModifica and DataCreazione written. All rows of one call
        ' therefore carry the same timestamp. The three date parts cannot come from different
        ' days, even when the call runs across midnight.
        Dim dt As DateTime
        ' Holds the text of the next statement. Values are concatenated into it, mostly GUIDs
        ' quoted as strings and flags rendered as 1 or 0. Only the description and the notes
        ' travel as named parameters, added to the command after the text is built.
        Dim strSql As String
        ' Receives the @O_P04 output of LX001 and is compared with the value derived from the year
        ' of dt. A mismatch stops the call with -3 before any organization data is read.
        Dim intRetVal As Integer
        ' prmTmp1, prmTmp2 and prmTmp0 hold the three inputs of the LX001 call and prmTmp3 its
        ' output, read back through prmTmp3 after execution. The LX002 call uses prmTmp11 and name
        ' lookups in Cmd.Parameters instead.
        Dim prmTmp0 As SqlParameter
        Dim prmTmp1 As SqlParameter
        Dim prmTmp2 As SqlParameter
        ' Name of the parameter being added. In the LX002 block it is used both to add the
        ' parameter and to find it again in Cmd.Parameters, where its value and direction are set.
        ' This keeps each name written once per parameter.
        Dim strTmp As String
        Dim prmTmp3 As SqlParameter
        ' Day-derived input for LX001, computed right after dt is taken; intTmp2 on the next line
        ' holds the month-derived input.
        Dim intTmp1 As Integer
        Dim intTmp2 As Integer
        ' Refers to whichever LX002 parameter was added most recently. That is why the DATA_DUMMY
        ' assignment through prmTmp11, just after @O_P08 is added, sets the value of @O_P08 and
        ' not of an earlier parameter. Moving that line would change which parameter it affects.
        Dim prmTmp11 As SqlParameter
        ' Step counter from 1 to 34, set just before each query or command creation. A caught
        ' exception reports it padded to four digits, and the outer Catch reports the last value
        ' reached, which identifies the running step. Steps 1 to 9 are the preliminary reads, 10
        ' to 16 the authorization levels and 17 the parent read. Steps 18 to 32 are the creation
        ' inserts, and 33 and 34 the update path.
        Dim Posizione As Short = 0
        ' Home server of the organization, uppercased and trimmed after it is read. It starts
        ' empty, and an organization whose HomeServer is blank passes the server check on any
        ' server.
        Dim HomeServer As String = ""
        ' General-purpose boolean. It first holds Configurazione.InAggiornamento, then the result
        ' of each authorization function. Before every authorization query it is reset to False,
        ' so a level whose query returns no row cannot carry over a True from the level before.
        Dim SwTmp As Boolean = True
        ' Local server name from @@servername, uppercased and trimmed so the later comparison with
        ' HomeServer ignores case and surrounding blanks. It stays empty if the first query
        ' returns no row.
        Dim SrvNameLocale As String
        ' Security identifier of the session's original login. Through BinaryToSQLString it is
        ' written into SIDOperatoreModifica of every row this call writes, and into
        ' SIDOperatoreCreazione of a newly created TipiProblema3 row.
        Dim SIDOperatore As Byte()
        ' Organization GUID read back by the existence and authorization queries. It is reset to
        ' GUID_NULLO before such a query, and SIDOrganizzazione is known to differ from GUID_NULLO
        ' after the organization check. A query that returns no row therefore leaves the two
        ' unequal, which is how the code tells a missing row from a found one.
        Dim cSIDOrganizzazione As Guid
        ' Creates an 86-element byte array, indexes 0 to 85. The login SID, or the fixed value
        ' built in the Catch below, replaces it as soon as the first query returns a row. If that
        ' query returns nothing, this array is what the written rows record as operator.
        SIDOperatore = New Byte(85) {}
        SrvNameLocale = ""
        ' SqlContext.Pipe of the calling session. Every caught error text is sent through it as an
        ' informational message and also returned in StringaErrore, so a caller running the
        ' procedure interactively sees the failure without reading the output parameter.
        Dim Pipe As SqlPipe = SqlContext.Pipe
        Cmd = Nothing
        ' One reader variable for every SELECT. Each reader is closed before the next command is
        ' created, because the connection cannot execute another command while a reader is open on
        ' it. The outer Catch also closes it when an exception interrupted a read.
        Dim drLocal As SqlDataReader = Nothing
        ' Column cursor for the parent TipiProblema2 row. Each read is followed by Index += 1, so
        ' the reads walk the select list from column 0, the organization, to column 17, the last
        ' flag. The read order must match the order of the functions in that query.
        Dim Index As Integer = 0
        ' Selects the source of the configuration byte read at step 9. Zero reads EmulazioneDemo
        ' from Configurazione; any other value is echoed back by a SELECT cast to tinyint, so the
        ' same GetByte read works for both.
        Dim ConfigFileNumber As Integer
        ' Configuration mode. It starts at DEMO, is overwritten with @O_P05 of LX002, and again
        ' with the byte read at step 9. Each value must be convertible to ConfigurazioneLanleRix,
        ' since both are converted with CType.
        Dim ConfigDB As ConfigurazioneLanleRix
        ' SwMemoTmp1, SwMemoTmp2, SwTmp17 to SwTmp28, SwTmp13, SwTmp11 and SwTmp12 receive the
        ' seventeen flags computed for the parent TipiProblema2 row, in that select order. They
        ' start False, and each is later used only to switch the matching caller flag off.
        Dim SwMemoTmp1 As Boolean = False
        Dim SwMemoTmp2 As Boolean = False
        Dim SwTmp17 As Boolean = False
        Dim SwTmp18 As Boolean = False
        Dim SwTmp19 As Boolean = False
        Dim SwTmp20 As Boolean = False
        Dim SwTmp21 As Boolean = False
        Dim SwTmp22 As Boolean = False
        Dim SwTmp23 As Boolean = False
        Dim SwTmp24 As Boolean = False
        Dim SwTmp25 As Boolean = False
        Dim SwTmp26 As Boolean = False
        Dim SwTmp27 As Boolean = False
        Dim SwTmp28 As Boolean = False
        Dim SwTmp13 As Boolean = False
        Dim SwTmp11 As Boolean = False
        Dim SwTmp12 As Boolean = False
        ConfigFileNumber = 0
        ConfigDB = ConfigurazioneLanleRix.DEMO
        ' Outer guard. Exceptions raised outside the per-step Try blocks land in the Catch at the
        ' end: a CType on a DBNull output, GetGuid, GetBoolean or GetString on a NULL column, or
        ' BeginTransaction failing. That Catch reports the last Posizione, closes an open reader,
        ' rolls back if a transaction exists and sets Ritorno to -1.
        Try

            ' Rights probe: a call with SwTestaDirittiEsecuzione True proves only that the caller
            ' can execute the procedure. It sets Ritorno to 23 and an empty StringaErrore, opens
            ' no connection and reads or writes nothing. All other parameters are ignored in that
            ' case, so callers can test permission without supplying valid data.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
            Else

                dt = Date.Now
                ' The day (1 to 31) and the month (1 to 12) of dt are each multiplied by
                ' MOLTIPLICATORE and reduced modulo DIVISORE1 and DIVISORE2 respectively. For the
                ' 15th of month 6, intTmp1 is (15 × MOLTIPLICATORE) Mod DIVISORE1 and intTmp2 is
                ' (6 × MOLTIPLICATORE) Mod DIVISORE2. Both go to LX001 as @I_P01 and @I_P02, and
                ' its reply is checked at step 3 against the year reduced the same way.
                intTmp1 = (DatePart(DateInterval.Day, dt) * MOLTIPLICATORE) Mod DIVISORE1
                intTmp2 = (DatePart(DateInterval.Month, dt) * MOLTIPLICATORE) Mod DIVISORE2

                '
                ' Correzioni automatiche per rendere consistenti le abilitazioni:
                ' se il tipo problema non è utilizzabile né con né senza fornitore e contratto
                ' non può autorizzare fornitore e contratto predefiniti su oggetto;
                ' le autorizzazioni a chiusura e ad approvazione seguono quella ad assegnazione.
                '
                DescrizioneTipoProblema3 = Left(DescrizioneTipoProblema3.ToString, 255)
                ' The description has just been cut with Left to at most 255 characters: a
                ' 300-character text is stored as its first 255 rather than rejected. This If
                ' clears SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto when the type is
                ' usable neither with nor without supplier and contract. If either usage flag is
                ' True, the caller's value is kept as passed. The parent-level capping before the
                ' write can still switch it off later.
                If (SwUtilizzabileConFornitoreEContratto = False And SwUtilizzabileSenzaFornitoreEContratto = False) Then
                    SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto = False
                End If
                ' The order of these two tests matters. This one runs first, so when assignment is
                ' off, closure is forced off before the closure test below reads it, and that test
                ' then forces approval off as well. Example: Assegnazione False, Chiusura True,
                ' Approvazione True becomes all False. Assegnazione True, Chiusura False,
                ' Approvazione True clears only Approvazione. All True stays unchanged.
                ' SwIlTicketRichiedeApprovazioneEsplicita takes no part in this cascade.
                If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione = False Then
                    SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = False
                End If
                If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = False Then
                    SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione = False
                End If

                'Apre Connessione e Transazione
                Dbc = New SqlConnection("context connection=true")
                ' "context connection=true" reuses the caller's own session instead of opening a
                ' network connection. The statements below therefore run in the caller's context,
                ' and the transaction begun next is local to that session. The Finally block
                ' closes the connection on every path that opened it.
                Dbc.Open()
                ' Every read and write of the call runs in this transaction. Each failing branch
                ' calls Rollback, and only the two successful endings call Commit. A creation
                ' therefore writes the main row and all fourteen child rows, or none of them. The
                ' preliminary reads share the same transactional view as the writes.
                tr = Dbc.BeginTransaction()
                ' Reads the server name and the SID of the session's login in one round trip.
                ' original_login returns the login that opened the session, before any
                ' impersonation, so the operator recorded on the rows is that login.
                strSql = "select @@servername, suser_sid(original_login())"
                Cmd = New SqlCommand(strSql, Dbc)
                Cmd.Transaction = tr

                Posizione = 1

                ' Pattern used at every step: the statement runs in its own Try. An exception is
                ' turned into StringaErrore, sent through the pipe and recorded in SwErrore
                ' instead of propagating. Control then reaches the If Not SwErrore that follows,
                ' whose Else rolls back and sets Ritorno to -1.
                Try
                    drLocal = Cmd.ExecuteReader()
                Catch Errore As Exception
                    SwErrore = True
                    ' Message format shared by all steps. With Posizione 1, Right("00001", 4)
                    ' gives "0001", so the text reads "[SPTipoProblema3CreaOModifica - 0001] - "
                    ' followed by the exception message; Posizione 17 would give "0017". The
                    ' padding keeps the step number four characters wide for every step from 1 to
                    ' 34.
                    StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                    'Spedisce un messaggio Pipe;
                    Pipe.Send(StringaErrore.ToString())
                End Try

                ' Reached only when the first SELECT ran without an exception; its Else, at the
                ' very end of the nesting, rolls back and returns -1.
                If Not SwErrore Then
                    With drLocal
                        ' With no row, SrvNameLocale stays empty and SIDOperatore keeps its
                        ' initial array. An empty local name then matches only an organization
                        ' whose HomeServer is blank, so the call would stop with -6 for any
                        ' organization that has a home server recorded.
                        If .HasRows Then
                            .Read()
                            ' Uppercasing and trimming mirror the treatment of HomeServer, so
                            ' "srva " from @@servername and "SRVA" stored for the organization
                            ' compare equal.
                            SrvNameLocale = UCase(Trim(.GetString(0)))

                            ' If column 1 cannot be assigned to the byte array, for example
                            ' because it is a database NULL, the Catch substitutes a fixed binary
                            ' value built by StringToBinary. The call then continues with that
                            ' operator SID instead of failing.
                            Try
                                SIDOperatore = .GetValue(1)
                            Catch Errore As Exception
                                SIDOperatore = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                            End Try

                        End If
                        ' Closed before the next command is created, since the connection cannot
                        ' run LX001 while this reader is open.
                        .Close()
                    End With

                    Posizione = 2

                    ' Building the command is wrapped as well, so a failure while creating it is
                    ' reported as step 0002 and ends with Ritorno -1.
                    Try
                        ' LX001 runs as a stored procedure on the same connection and transaction.
                        ' It receives the two date-derived numbers and the procedure identifier.
                        ' Its single output must match the year-derived value at step 3 before
                        ' anything else is read.
                        Cmd = New SqlCommand("LX001", Dbc)
                        Cmd.CommandType = CommandType.StoredProcedure
                        Cmd.Transaction = tr
                    Catch Errore As Exception
                        SwErrore = True
                        StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                        'Spedisce un messaggio Pipe;
                        Pipe.Send(StringaErrore.ToString())
                    End Try

                    If Not SwErrore Then
                        'Crea Parametri
                        strTmp = "@I_P01"
                        ' @I_P01 carries intTmp1, the day-derived value, as an Int input.
                        prmTmp1 = Cmd.Parameters.Add(strTmp, SqlDbType.Int)
                        prmTmp1.Value = intTmp1
                        prmTmp1.Direction = ParameterDirection.Input

                        strTmp = "@I_P02"
                        ' @I_P02 carries intTmp2, the month-derived value, with the same Int type
                        ' and input direction.
                        prmTmp2 = Cmd.Parameters.Add(strTmp, SqlDbType.Int)
                        prmTmp2.Value = intTmp2
                        prmTmp2.Direction = ParameterDirection.Input

                        strTmp = "@I_P03"
                        ' @I_P03 carries the numeric value of ThisPrc as an Int, so LX001 receives
                        ' which procedure is calling together with the two date values.
                        prmTmp0 = Cmd.Parameters.Add(strTmp, SqlDbType.Int)
                        prmTmp0.Value = ThisPrc
                        prmTmp0.Direction = ParameterDirection.Input

                        strTmp = "@O_P04"
                        ' @O_P04 is output-only and gets no value before execution. After
                        ' ExecuteNonQuery its Value holds LX001's reply, read through prmTmp3.
                        prmTmp3 = Cmd.Parameters.Add(strTmp, SqlDbType.Int)
                        prmTmp3.Direction = ParameterDirection.Output

                        'Esegue la query
                        Posizione = 3
                        Try
                            ' ExecuteNonQuery is enough because only the output parameter matters,
                            ' and output values are available once the call has returned.
                            Cmd.ExecuteNonQuery()
                        Catch Errore As Exception
                            SwErrore = True
                            StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                            'Spedisce un messaggio Pipe;
                            Pipe.Send(StringaErrore.ToString())
                        End Try

                        If Not SwErrore Then
                            ' CType turns the output into an Integer. If LX001 leaves the output
                            ' as DBNull, this conversion throws outside a per-step Try, and the
                            ' outer Catch reports it with LP 0003.
                            intRetVal = CType(prmTmp3.Value, Integer)
                            ' Handshake check: the reply must equal (year × MOLTIPLICATORE) Mod
                            ' DIVISORECORRETTO. Visual Basic applies * before Mod, so the
                            ' unparenthesized expression matches the forms used for day and month.
                            ' A mismatch rolls back and returns -3 with no text in StringaErrore.
                            If intRetVal = DatePart(DateInterval.Year, dt) * MOLTIPLICATORE Mod DIVISORECORRETTO Then
                                ' Reads the InAggiornamento flag of Configurazione; only the first
                                ' row returned is looked at.
                                strSql = "select InAggiornamento from Configurazione"

                                Cmd = New SqlCommand(strSql, Dbc)
                                Cmd.Transaction = tr

                                Posizione = 4

                                Try
                                    ' Step 4; an exception here ends the call with -1.
                                    drLocal = Cmd.ExecuteReader()
                                Catch Errore As Exception
                                    SwErrore = True
                                    StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                    'Spedisce un messaggio Pipe;
                                    Pipe.Send(StringaErrore.ToString())
                                End Try

                                If Not SwErrore Then
                                    With drLocal
                                        ' A missing Configurazione row is treated like
                                        ' InAggiornamento True, so an unconfigured database stops
                                        ' the call with -4 instead of letting it continue. A NULL
                                        ' InAggiornamento makes GetBoolean throw, which ends in
                                        ' the outer Catch with LP 0004.
                                        If .HasRows Then
                                            .Read()
                                            SwTmp = .GetBoolean(0)
                                        Else
                                            SwTmp = True
                                        End If
                                        .Close()
                                    End With

                                    ' Work continues only when the database is not flagged as
                                    ' being updated; the Else of this If returns -4.
                                    If Not SwTmp Then
                                        ' Reset so that an organization query returning no row
                                        ' leaves cSIDOrganizzazione as GUID_NULLO.
                                        cSIDOrganizzazione = GUID_NULLO
                                        ' Looks up the organization by the GUID passed in, reading
                                        ' that GUID back together with the organization's home
                                        ' server.
                                        strSql = "select SIDOrganizzazione, HomeServer"
                                        strSql = strSql & " from Organizzazioni"
                                        strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        Cmd = New SqlCommand(strSql, Dbc)
                                        Cmd.Transaction = tr

                                        Posizione = 5

                                        Try
                                            ' Step 5; an exception here ends the call with -1.
                                            drLocal = Cmd.ExecuteReader()
                                        Catch Errore As Exception
                                            SwErrore = True
                                            StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                            'Spedisce un messaggio Pipe;
                                            Pipe.Send(StringaErrore.ToString())
                                        End Try

                                        If Not SwErrore Then
                                            With drLocal
                                                If .HasRows Then
                                                    .Read()
                                                    cSIDOrganizzazione = .GetGuid(0)
                                                    ' HomeServer gets the same uppercasing and trimming
                                                    ' as SrvNameLocale. A NULL HomeServer makes
                                                    ' GetString throw, which the outer Catch handles
                                                    ' with LP 0005.
                                                    HomeServer = UCase(Trim(.GetString(1)))
                                                End If
                                                .Close()
                                            End With

                                            ' Two conditions must hold: the organization row was
                                            ' found, and the GUID passed is not GUID_NULLO. The
                                            ' second rules out a GUID_NULLO argument matching the
                                            ' reset value when no row exists. Either failure gives
                                            ' -5. Past this point SIDOrganizzazione differs from
                                            ' GUID_NULLO, which every later existence check relies
                                            ' on.
                                            If cSIDOrganizzazione = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then

                                                ' Writes go ahead only on the organization's home
                                                ' server, or on any server when none is recorded.
                                                ' HomeServer "SRVA" on server "SRVA" passes. A blank
                                                ' HomeServer passes anywhere. HomeServer "SRVB" on
                                                ' server "SRVA" returns -6.
                                                If HomeServer = SrvNameLocale Or Trim(HomeServer) = "" Then
                                                    Posizione = 6

                                                    Try
                                                        ' LX002 runs as a stored procedure with two zero
                                                        ' inputs and six outputs. Of the outputs, only
                                                        ' @O_P05 is read afterwards, as the first value of
                                                        ' ConfigDB.
                                                        Cmd = New SqlCommand("LX002", Dbc)
                                                        Cmd.CommandType = CommandType.StoredProcedure
                                                        Cmd.Transaction = tr
                                                    Catch Errore As Exception
                                                        SwErrore = True
                                                        StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                        'Spedisce un messaggio Pipe;
                                                        Pipe.Send(StringaErrore.ToString())
                                                    End Try

                                                    If Not SwErrore Then

                                                        'Crea Parametri
                                                        strTmp = "@I_P01"
                                                        ' AddWithValue receives SqlDbType.Int as its value
                                                        ' argument. The next line replaces that value with
                                                        ' 0, and the one after sets the direction, both
                                                        ' reaching the same parameter through its name in
                                                        ' strTmp.
                                                        prmTmp11 = Cmd.Parameters.AddWithValue(strTmp, SqlDbType.Int)
                                                        Cmd.Parameters(strTmp).Value = 0
                                                        Cmd.Parameters(strTmp).Direction = ParameterDirection.Input

                                                        strTmp = "@I_P02"
                                                        prmTmp11 = Cmd.Parameters.AddWithValue(strTmp, SqlDbType.Int)
                                                        Cmd.Parameters(strTmp).Value = 0
                                                        Cmd.Parameters(strTmp).Direction = ParameterDirection.Input

                                                        strTmp = "@O_P03"
                                                        ' @O_P03, @O_P05, @O_P06 and @O_P07 follow the same
                                                        ' pattern as outputs, with no value assigned before
                                                        ' the call.
                                                        prmTmp11 = Cmd.Parameters.AddWithValue(strTmp, SqlDbType.Int)
                                                        Cmd.Parameters(strTmp).Direction = ParameterDirection.Output

                                                        strTmp = "@O_P04"
                                                        ' @O_P04 is added with Add and an explicit size of
                                                        ' 255 characters, since a variable-length output
                                                        ' parameter needs a size to receive the string LX002
                                                        ' returns.
                                                        prmTmp11 = Cmd.Parameters.Add(strTmp, SqlDbType.VarChar, 255)
                                                        Cmd.Parameters(strTmp).Direction = ParameterDirection.Output

                                                        strTmp = "@O_P05"
                                                        prmTmp11 = Cmd.Parameters.AddWithValue(strTmp, SqlDbType.Int)
                                                        Cmd.Parameters(strTmp).Direction = ParameterDirection.Output

                                                        strTmp = "@O_P06"
                                                        prmTmp11 = Cmd.Parameters.AddWithValue(strTmp, SqlDbType.Int)
                                                        Cmd.Parameters(strTmp).Direction = ParameterDirection.Output

                                                        strTmp = "@O_P07"
                                                        prmTmp11 = Cmd.Parameters.AddWithValue(strTmp, SqlDbType.Int)
                                                        Cmd.Parameters(strTmp).Direction = ParameterDirection.Output

                                                        strTmp = "@O_P08"
                                                        ' @O_P08 is a DateTime output. prmTmp11 now refers
                                                        ' to it, so the DATA_DUMMY assignment below gives it
                                                        ' a value before the call. @O_P08 is not read
                                                        ' afterwards.
                                                        prmTmp11 = Cmd.Parameters.AddWithValue(strTmp, SqlDbType.DateTime)
                                                        Cmd.Parameters(strTmp).Direction = ParameterDirection.Output
                                                        prmTmp11.Value = DATA_DUMMY

                                                        'Esegue la query
                                                        Posizione = 7
                                                        Try
                                                            ' Step 7; an exception here ends the call with -1.
                                                            Cmd.ExecuteNonQuery()
                                                        Catch Errore As Exception
                                                            SwErrore = True
                                                            StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                            'Spedisce un messaggio Pipe;
                                                            Pipe.Send(StringaErrore.ToString())
                                                        End Try


                                                        If Not SwErrore Then
                                                            ' @O_P05 is converted to ConfigurazioneLanleRix.
                                                            ' This value holds only until step 9, where the
                                                            ' configuration byte replaces it if the read
                                                            ' succeeds. A DBNull here makes CType throw into the
                                                            ' outer Catch with LP 0007.
                                                            ConfigDB = CType(Cmd.Parameters("@O_P05").Value, ConfigurazioneLanleRix)

                                                            ' Chooses the configuration source: ConfigFileNumber
                                                            ' zero reads EmulazioneDemo from Configurazione.
                                                            If ConfigFileNumber = 0 Then
                                                                strSql = "Select EmulazioneDemo from Configurazione"
                                                            Else
                                                                ' The other form echoes ConfigFileNumber as a
                                                                ' tinyint, so both forms yield one byte column for
                                                                ' GetByte. For example, 3 builds "select cast (3 as
                                                                ' tinyint)", which returns the byte 3.
                                                                strSql = "select cast (" & ConfigFileNumber.ToString & " as tinyint)"
                                                            End If

                                                            Cmd = New SqlCommand(strSql, Dbc)
                                                            Cmd.Transaction = tr

                                                            Posizione = 8

                                                            Try
                                                                ' Step 8; an exception here ends the call with -1.
                                                                drLocal = Cmd.ExecuteReader()
                                                            Catch Errore As Exception
                                                                SwErrore = True
                                                                StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                'Spedisce un messaggio Pipe;
                                                                Pipe.Send(StringaErrore.ToString())
                                                            End Try

                                                            If Not SwErrore Then
                                                                With drLocal
                                                                    ' Here a row is required. Unlike step 4, an empty
                                                                    ' result sets SwErrore, and the call ends with -1
                                                                    ' and no text in StringaErrore, because no exception
                                                                    ' occurred.
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        Posizione = 9

                                                                        Try
                                                                            ' GetByte needs a tinyint column. Another type or a
                                                                            ' NULL throws, which is reported as step 0009 and
                                                                            ' ends with -1.
                                                                            ConfigDB = CType(.GetByte(0), ConfigurazioneLanleRix)
                                                                        Catch Errore As Exception
                                                                            SwErrore = True
                                                                            StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                            'Spedisce un messaggio Pipe;
                                                                            Pipe.Send(StringaErrore.ToString())
                                                                        End Try
                                                                    Else
                                                                        SwErrore = True
                                                                    End If
                                                                    .Close()
                                                                End With

                                                                If Not SwErrore Then
                                                                    ' Start of the authorization chain for the defaults
                                                                    ' passed in. Each of the seven levels resets
                                                                    ' cSIDOrganizzazione and SwTmp, selects one row by
                                                                    ' its keys, and reads the organization GUID plus an
                                                                    ' authorization result for this problem type. A
                                                                    ' missing row gives one negative code and a False
                                                                    ' result the next one down. Only True opens the next
                                                                    ' level.
                                                                    cSIDOrganizzazione = GUID_NULLO
                                                                    SwTmp = False
                                                                    strSql = "select SIDOrganizzazione,"
                                                                    ' FNTipoProblemaFornitoreContrattoAutorizzato
                                                                    ' receives the organization, the three problem-type
                                                                    ' levels, the supplier column and GUID_NULLO as
                                                                    ' contract, so this level checks the default
                                                                    ' supplier alone. In a creation, SIDTipoProblema3 is
                                                                    ' still GUID_NULLO here, so that is the third level
                                                                    ' every authorization function receives.
                                                                    strSql = strSql & "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione.ToString & "',"
                                                                    strSql = strSql & "     '" & SIDTipoProblema1.ToString & "',"
                                                                    strSql = strSql & "     '" & SIDTipoProblema2.ToString & "',"
                                                                    strSql = strSql & "     '" & SIDTipoProblema3.ToString & "',"
                                                                    strSql = strSql & "     SIDFornitore,"
                                                                    strSql = strSql & "     '" & GUID_NULLO.ToString & "')"
                                                                    strSql = strSql & " from Fornitori"
                                                                    strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    ' The filter uses
                                                                    ' SIDFornitoreSupportoPredefinitoAperturaChiamata
                                                                    ' exactly as passed, even when it is GUID_NULLO. In
                                                                    ' that case the level passes only if Fornitori has a
                                                                    ' row with that value for the organization and the
                                                                    ' function returns True for it.
                                                                    strSql = strSql & "  and SIDFornitore = '" & SIDFornitoreSupportoPredefinitoAperturaChiamata.ToString & "'"
                                                                    Cmd = New SqlCommand(strSql, Dbc)
                                                                    Cmd.Transaction = tr

                                                                    Posizione = 10

                                                                    Try
                                                                        ' Step 10; an exception here ends the call with -1.
                                                                        drLocal = Cmd.ExecuteReader()
                                                                    Catch Errore As Exception
                                                                        SwErrore = True
                                                                        StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                        'Spedisce un messaggio Pipe;
                                                                        Pipe.Send(StringaErrore.ToString())
                                                                    End Try

                                                                    If Not SwErrore Then
                                                                        With drLocal
                                                                            ' An empty result sets SwErrore, but the code
                                                                            ' returned still comes from the comparison below.
                                                                            ' cSIDOrganizzazione stays GUID_NULLO, so the Else
                                                                            ' gives -368 rather than the -1 used for query
                                                                            ' failures.
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                cSIDOrganizzazione = .GetGuid(0)
                                                                                ' Column 1 is the function result. A NULL there
                                                                                ' makes GetBoolean throw, which goes to the outer
                                                                                ' Catch with LP 0010.
                                                                                SwTmp = .GetBoolean(1)
                                                                            Else
                                                                                SwErrore = True
                                                                            End If
                                                                            .Close()
                                                                        End With

                                                                        ' -368 when no supplier row exists for this
                                                                        ' organization and default supplier.
                                                                        If cSIDOrganizzazione = SIDOrganizzazione Then
                                                                            ' -369 when the supplier exists but the function
                                                                            ' returns False for this problem type.
                                                                            If SwTmp Then   ' Fornitore autorizzato.

                                                                                cSIDOrganizzazione = GUID_NULLO
                                                                                SwTmp = False
                                                                                ' Second level: the same function, now given both
                                                                                ' the supplier and the contract columns, checks the
                                                                                ' default supplier-contract pair in Contratti.
                                                                                strSql = "select SIDOrganizzazione,"
                                                                                strSql = strSql & "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione.ToString & "',"
                                                                                strSql = strSql & "     '" & SIDTipoProblema1.ToString & "',"
                                                                                strSql = strSql & "     '" & SIDTipoProblema2.ToString & "',"
                                                                                strSql = strSql & "     '" & SIDTipoProblema3.ToString & "',"
                                                                                strSql = strSql & "     SIDFornitore,"
                                                                                strSql = strSql & "     SIDContratto)"
                                                                                strSql = strSql & " from Contratti"
                                                                                strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                strSql = strSql & "  and SIDFornitore = '" & SIDFornitoreSupportoPredefinitoAperturaChiamata.ToString & "'"
                                                                                ' The contract is looked up under the default
                                                                                ' supplier, so a contract that belongs to another
                                                                                ' supplier finds no row and gives -370.
                                                                                strSql = strSql & "  and SIDContratto = '" & SIDContrattoPredefinitoAperturaChiamata.ToString & "'"
                                                                                Cmd = New SqlCommand(strSql, Dbc)
                                                                                Cmd.Transaction = tr

                                                                                Posizione = 11

                                                                                Try
                                                                                    ' Step 11; an exception here ends the call with -1.
                                                                                    drLocal = Cmd.ExecuteReader()
                                                                                Catch Errore As Exception
                                                                                    SwErrore = True
                                                                                    StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                                    'Spedisce un messaggio Pipe;
                                                                                    Pipe.Send(StringaErrore.ToString())
                                                                                End Try

                                                                                If Not SwErrore Then
                                                                                    With drLocal
                                                                                        If .HasRows Then
                                                                                            .Read()
                                                                                            cSIDOrganizzazione = .GetGuid(0)
                                                                                            SwTmp = .GetBoolean(1)
                                                                                        Else
                                                                                            SwErrore = True
                                                                                        End If
                                                                                        .Close()
                                                                                    End With

                                                                                    ' -370 when the contract row is missing; the inner
                                                                                    ' If gives -371 when the pair is not authorized for
                                                                                    ' this problem type.
                                                                                    If cSIDOrganizzazione = SIDOrganizzazione Then
                                                                                        If SwTmp Then   ' Fornitore e contratto autorizzati.

                                                                                            cSIDOrganizzazione = GUID_NULLO
                                                                                            SwTmp = False
                                                                                            strSql = "select SIDOrganizzazione,"
                                                                                            ' Third level:
                                                                                            ' FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato
                                                                                            ' adds the priority column. The default priority
                                                                                            ' must exist in ContrattiTipiPriorità for the same
                                                                                            ' supplier and contract, and be authorized for this
                                                                                            ' problem type.
                                                                                            strSql = strSql & "   dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione.ToString & "',"
                                                                                            strSql = strSql & "     '" & SIDTipoProblema1.ToString & "',"
                                                                                            strSql = strSql & "     '" & SIDTipoProblema2.ToString & "',"
                                                                                            strSql = strSql & "     '" & SIDTipoProblema3.ToString & "',"
                                                                                            strSql = strSql & "     SIDFornitore,"
                                                                                            strSql = strSql & "     SIDContratto,"
                                                                                            strSql = strSql & "     SIDPriorità)"
                                                                                            strSql = strSql & " from ContrattiTipiPriorità"
                                                                                            strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                            strSql = strSql & "  and SIDFornitore = '" & SIDFornitoreSupportoPredefinitoAperturaChiamata.ToString & "'"
                                                                                            strSql = strSql & "  and SIDContratto = '" & SIDContrattoPredefinitoAperturaChiamata.ToString & "'"
                                                                                            strSql = strSql & "  and SIDPriorità = '" & SIDPrioritàPredefinitoAperturaChiamata.ToString & "'"

                                                                                            Cmd = New SqlCommand(strSql, Dbc)
                                                                                            Cmd.Transaction = tr

                                                                                            Posizione = 12

                                                                                            Try
                                                                                                ' Step 12; an exception here ends the call with -1.
                                                                                                drLocal = Cmd.ExecuteReader()
                                                                                            Catch Errore As Exception
                                                                                                SwErrore = True
                                                                                                StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                                                'Spedisce un messaggio Pipe;
                                                                                                Pipe.Send(StringaErrore.ToString())
                                                                                            End Try

                                                                                            If Not SwErrore Then
                                                                                                With drLocal
                                                                                                    If .HasRows Then
                                                                                                        .Read()
                                                                                                        cSIDOrganizzazione = .GetGuid(0)
                                                                                                        SwTmp = .GetBoolean(1)
                                                                                                    Else
                                                                                                        SwErrore = True
                                                                                                    End If
                                                                                                    .Close()
                                                                                                End With

                                                                                                ' -372 when the priority row is missing, -373 when
                                                                                                ' it is not authorized.
                                                                                                If cSIDOrganizzazione = SIDOrganizzazione Then
                                                                                                    If SwTmp Then   ' Fornitore e contratto e Priorità autorizzati.

                                                                                                        cSIDOrganizzazione = GUID_NULLO
                                                                                                        SwTmp = False
                                                                                                        strSql = "select SIDOrganizzazione,"
                                                                                                        ' Fourth level:
                                                                                                        ' FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato
                                                                                                        ' checks the default coverage in
                                                                                                        ' ContrattiTipiCopertura under the same supplier and
                                                                                                        ' contract. Priority and coverage are each checked
                                                                                                        ' against that pair, not against each other.
                                                                                                        strSql = strSql & "   dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione.ToString & "',"
                                                                                                        strSql = strSql & "     '" & SIDTipoProblema1.ToString & "',"
                                                                                                        strSql = strSql & "     '" & SIDTipoProblema2.ToString & "',"
                                                                                                        strSql = strSql & "     '" & SIDTipoProblema3.ToString & "',"
                                                                                                        strSql = strSql & "     SIDFornitore,"
                                                                                                        strSql = strSql & "     SIDContratto,"
                                                                                                        strSql = strSql & "     SIDCopertura)"
                                                                                                        strSql = strSql & " from ContrattiTipiCopertura"
                                                                                                        strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                        strSql = strSql & "  and SIDFornitore = '" & SIDFornitoreSupportoPredefinitoAperturaChiamata.ToString & "'"
                                                                                                        strSql = strSql & "  and SIDContratto = '" & SIDContrattoPredefinitoAperturaChiamata.ToString & "'"
                                                                                                        strSql = strSql & "  and SIDCopertura = '" & SIDCoperturaPredefinitoAperturaChiamata.ToString & "'"

                                                                                                        Cmd = New SqlCommand(strSql, Dbc)
                                                                                                        Cmd.Transaction = tr

                                                                                                        Posizione = 13

                                                                                                        Try
                                                                                                            ' Step 13; an exception here ends the call with -1.
                                                                                                            drLocal = Cmd.ExecuteReader()
                                                                                                        Catch Errore As Exception
                                                                                                            SwErrore = True
                                                                                                            StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                                                            'Spedisce un messaggio Pipe;
                                                                                                            Pipe.Send(StringaErrore.ToString())
                                                                                                        End Try

                                                                                                        If Not SwErrore Then
                                                                                                            With drLocal
                                                                                                                If .HasRows Then
                                                                                                                    .Read()
                                                                                                                    cSIDOrganizzazione = .GetGuid(0)
                                                                                                                    SwTmp = .GetBoolean(1)
                                                                                                                Else
                                                                                                                    SwErrore = True
                                                                                                                End If
                                                                                                                .Close()
                                                                                                            End With

                                                                                                            ' -374 when the coverage row is missing, -375 when
                                                                                                            ' it is not authorized.
                                                                                                            If cSIDOrganizzazione = SIDOrganizzazione Then
                                                                                                                If SwTmp Then   ' Fornitore, contratto e Tipo Copertura autorizzato.

                                                                                                                    cSIDOrganizzazione = GUID_NULLO
                                                                                                                    SwTmp = False
                                                                                                                    strSql = "select SIDOrganizzazione,"
                                                                                                                    ' The support-group checks call
                                                                                                                    ' FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione
                                                                                                                    ' at three growing depths. Here only the first group
                                                                                                                    ' type is given, with GUID_NULLO for the second type
                                                                                                                    ' and for the group, and the row comes from
                                                                                                                    ' TipiGruppoSupporto1.
                                                                                                                    strSql = strSql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                                                                                                                    strSql = strSql & "     '" & SIDTipoProblema1.ToString & "',"
                                                                                                                    strSql = strSql & "     '" & SIDTipoProblema2.ToString & "',"
                                                                                                                    strSql = strSql & "     '" & SIDTipoProblema3.ToString & "',"
                                                                                                                    strSql = strSql & "     SIDTipoGruppoSupporto1,"
                                                                                                                    strSql = strSql & "     '" & GUID_NULLO.ToString & "',"
                                                                                                                    strSql = strSql & "     '" & GUID_NULLO.ToString & "')"
                                                                                                                    strSql = strSql & " from TipiGruppoSupporto1"
                                                                                                                    strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                    strSql = strSql & "  and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1PredefinitoAperturaChiamata.ToString & "'"
                                                                                                                    Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                    Cmd.Transaction = tr

                                                                                                                    Posizione = 14

                                                                                                                    Try
                                                                                                                        ' Step 14; an exception here ends the call with -1.
                                                                                                                        drLocal = Cmd.ExecuteReader()
                                                                                                                    Catch Errore As Exception
                                                                                                                        SwErrore = True
                                                                                                                        StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                                                                        'Spedisce un messaggio Pipe;
                                                                                                                        Pipe.Send(StringaErrore.ToString())
                                                                                                                    End Try

                                                                                                                    If Not SwErrore Then
                                                                                                                        With drLocal
                                                                                                                            If .HasRows Then
                                                                                                                                .Read()
                                                                                                                                cSIDOrganizzazione = .GetGuid(0)
                                                                                                                                SwTmp = .GetBoolean(1)
                                                                                                                            Else
                                                                                                                                SwErrore = True
                                                                                                                            End If
                                                                                                                            .Close()
                                                                                                                        End With

                                                                                                                        ' -376 when the first group type row is missing,
                                                                                                                        ' -377 when it is not authorized.
                                                                                                                        If cSIDOrganizzazione = SIDOrganizzazione Then
                                                                                                                            If SwTmp Then   ' Gruppo Supporto Tipo Gruppo Supporto 1 autorizzato.

                                                                                                                                cSIDOrganizzazione = GUID_NULLO
                                                                                                                                SwTmp = False
                                                                                                                                strSql = "select SIDOrganizzazione,"
                                                                                                                                ' Second depth: the first and second group types,
                                                                                                                                ' from TipiGruppoSupporto2, with GUID_NULLO as
                                                                                                                                ' group. The second type is looked up under the
                                                                                                                                ' default first type, so a mismatched pair finds no
                                                                                                                                ' row.
                                                                                                                                strSql = strSql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                strSql = strSql & "     '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                strSql = strSql & "     '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                strSql = strSql & "     '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                strSql = strSql & "     SIDTipoGruppoSupporto1,"
                                                                                                                                strSql = strSql & "     SIDTipoGruppoSupporto2,"
                                                                                                                                strSql = strSql & "     '" & GUID_NULLO.ToString & "')"
                                                                                                                                strSql = strSql & " from TipiGruppoSupporto2"
                                                                                                                                strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                strSql = strSql & "  and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1PredefinitoAperturaChiamata.ToString & "'"
                                                                                                                                strSql = strSql & "  and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2PredefinitoAperturaChiamata.ToString & "'"
                                                                                                                                Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                Cmd.Transaction = tr

                                                                                                                                Posizione = 15

                                                                                                                                Try
                                                                                                                                    ' Step 15; an exception here ends the call with -1.
                                                                                                                                    drLocal = Cmd.ExecuteReader()
                                                                                                                                Catch Errore As Exception
                                                                                                                                    SwErrore = True
                                                                                                                                    StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                                                                                    'Spedisce un messaggio Pipe;
                                                                                                                                    Pipe.Send(StringaErrore.ToString())
                                                                                                                                End Try

                                                                                                                                If Not SwErrore Then
                                                                                                                                    With drLocal
                                                                                                                                        If .HasRows Then
                                                                                                                                            .Read()
                                                                                                                                            cSIDOrganizzazione = .GetGuid(0)
                                                                                                                                            SwTmp = .GetBoolean(1)
                                                                                                                                        Else
                                                                                                                                            SwErrore = True
                                                                                                                                        End If
                                                                                                                                        .Close()
                                                                                                                                    End With

                                                                                                                                    ' -378 when the second group type row is missing,
                                                                                                                                    ' -379 when it is not authorized.
                                                                                                                                    If cSIDOrganizzazione = SIDOrganizzazione Then
                                                                                                                                        If SwTmp Then   ' Gruppo Supporto Tipo Gruppo Supporto 2 autorizzato.

                                                                                                                                            cSIDOrganizzazione = GUID_NULLO
                                                                                                                                            SwTmp = False
                                                                                                                                            strSql = "select SIDOrganizzazione,"
                                                                                                                                            ' Third depth: both group types and the default
                                                                                                                                            ' group, looked up in GruppiSupporto under the same
                                                                                                                                            ' two types.
                                                                                                                                            strSql = strSql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                            strSql = strSql & "     '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                            strSql = strSql & "     '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                            strSql = strSql & "     '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                            strSql = strSql & "     SIDTipoGruppoSupporto1,"
                                                                                                                                            strSql = strSql & "     SIDTipoGruppoSupporto2,"
                                                                                                                                            strSql = strSql & "     SIDGruppoSupporto)"
                                                                                                                                            strSql = strSql & " from GruppiSupporto"
                                                                                                                                            strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                            strSql = strSql & "  and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1PredefinitoAperturaChiamata.ToString & "'"
                                                                                                                                            strSql = strSql & "  and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2PredefinitoAperturaChiamata.ToString & "'"
                                                                                                                                            strSql = strSql & "  and SIDGruppoSupporto = '" & SIDGruppoSupportoPredefinitoAperturaChiamata.ToString & "'"
                                                                                                                                            Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                            Cmd.Transaction = tr

                                                                                                                                            Posizione = 16

                                                                                                                                            Try
                                                                                                                                                ' Step 16; an exception here ends the call with -1.
                                                                                                                                                drLocal = Cmd.ExecuteReader()
                                                                                                                                            Catch Errore As Exception
                                                                                                                                                SwErrore = True
                                                                                                                                                StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                                                                                                'Spedisce un messaggio Pipe;
                                                                                                                                                Pipe.Send(StringaErrore.ToString())
                                                                                                                                            End Try

                                                                                                                                            If Not SwErrore Then
                                                                                                                                                With drLocal
                                                                                                                                                    If .HasRows Then
                                                                                                                                                        .Read()
                                                                                                                                                        cSIDOrganizzazione = .GetGuid(0)
                                                                                                                                                        SwTmp = .GetBoolean(1)
                                                                                                                                                    Else
                                                                                                                                                        SwErrore = True
                                                                                                                                                    End If
                                                                                                                                                    .Close()
                                                                                                                                                End With

                                                                                                                                                ' -380 when the group row is missing, -381 when it
                                                                                                                                                ' is not authorized. Passing this level completes
                                                                                                                                                ' the checks on the defaults.
                                                                                                                                                If cSIDOrganizzazione = SIDOrganizzazione Then
                                                                                                                                                    If SwTmp Then   ' Gruppo Supporto Tipo Gruppo Supporto 1 e 2 e Gruppo Supporto autorizzato.

                                                                                                                                                        ' A first level equal to GUID_SISTEMA is refused
                                                                                                                                                        ' with -79 before the parent flags are read or
                                                                                                                                                        ' anything is written.
                                                                                                                                                        If SIDTipoProblema1 <> GUID_SISTEMA Then
                                                                                                                                                            cSIDOrganizzazione = GUID_NULLO
                                                                                                                                                            ' One TipiProblema2 row yields seventeen parent
                                                                                                                                                            ' flags. Each comes from a function called with the
                                                                                                                                                            ' row's organization and first two levels, with
                                                                                                                                                            ' GUID_NULLO as third level. The order of the
                                                                                                                                                            ' functions must match the Index reads below; adding
                                                                                                                                                            ' or moving a function means moving the matching
                                                                                                                                                            ' read and its If.
                                                                                                                                                            strSql = "select SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaIlTicketRichiedeApprovazioneEsplicita(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerOggettiHardware(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerPostazioni(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaAllUsers(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "'),"
                                                                                                                                                            strSql = strSql & "  dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaSelfService(SIDOrganizzazione,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema1,"
                                                                                                                                                            strSql = strSql & "    SIDTipoProblema2,"
                                                                                                                                                            strSql = strSql & "    '" & GUID_NULLO.ToString & "')"
                                                                                                                                                            ' The parent row is selected by organization and the
                                                                                                                                                            ' first two levels. If it does not exist, no flag is
                                                                                                                                                            ' read, cSIDOrganizzazione stays GUID_NULLO and the
                                                                                                                                                            ' call ends with -10.
                                                                                                                                                            strSql = strSql & " from TipiProblema2"
                                                                                                                                                            strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                            strSql = strSql & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                                                                                                            strSql = strSql & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                                                                                                                            Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                            Cmd.Transaction = tr

                                                                                                                                                            Posizione = 17

                                                                                                                                                            Try
                                                                                                                                                                ' Step 17; an exception here ends the call with -1.
                                                                                                                                                                drLocal = Cmd.ExecuteReader()
                                                                                                                                                            Catch Errore As Exception
                                                                                                                                                                SwErrore = True
                                                                                                                                                                StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                                                                                                                'Spedisce un messaggio Pipe;
                                                                                                                                                                Pipe.Send(StringaErrore.ToString())
                                                                                                                                                            End Try

                                                                                                                                                            If Not SwErrore Then
                                                                                                                                                                With drLocal
                                                                                                                                                                    If .HasRows Then
                                                                                                                                                                        .Read()
                                                                                                                                                                        ' Column 0 is the organization. Columns 1 and 2 go
                                                                                                                                                                        ' to SwMemoTmp1 and SwMemoTmp2, columns 3 to 14 to
                                                                                                                                                                        ' SwTmp17 through SwTmp28, and columns 15 to 17 to
                                                                                                                                                                        ' SwTmp13, SwTmp11 and SwTmp12. A NULL in any column
                                                                                                                                                                        ' makes its Get call throw into the outer Catch with
                                                                                                                                                                        ' LP 0017.
                                                                                                                                                                        Index = 0
                                                                                                                                                                        cSIDOrganizzazione = .GetGuid(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwMemoTmp1 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwMemoTmp2 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        ' SwTmp17 to SwTmp21 take, in order, the results of
                                                                                                                                                                        ' the functions ending in
                                                                                                                                                                        ' FornitoreEContrattoPredefinitiSuOggetto,
                                                                                                                                                                        ' SuOggettoAAssegnazione, SuOggettoAChiusura,
                                                                                                                                                                        ' IlTicketRichiedeApprovazioneEsplicita and
                                                                                                                                                                        ' SuOggettoAApprovazione.
                                                                                                                                                                        SwTmp17 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp18 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp19 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp20 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp21 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp22 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        ' SwTmp22 to SwTmp24 take the three OggettiHardware
                                                                                                                                                                        ' results; SwTmp25 to SwTmp28 then take the four
                                                                                                                                                                        ' Postazioni results.
                                                                                                                                                                        SwTmp23 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp24 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp25 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp26 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp27 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp28 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        ' SwTmp13, SwTmp11 and SwTmp12 take the three
                                                                                                                                                                        ' ServiziEnterprise results. Their numbers do not
                                                                                                                                                                        ' follow the column order, so the mapping has to be
                                                                                                                                                                        ' read from the function list.
                                                                                                                                                                        SwTmp13 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp11 = .GetBoolean(Index)
                                                                                                                                                                        Index += 1

                                                                                                                                                                        SwTmp12 = .GetBoolean(Index)

                                                                                                                                                                    End If
                                                                                                                                                                    .Close()
                                                                                                                                                                End With

                                                                                                                                                                ' Parent row found. From here the caller's flags are
                                                                                                                                                                ' capped by the parent results, and then the code
                                                                                                                                                                ' chooses between creation and update.
                                                                                                                                                                If cSIDOrganizzazione = SIDOrganizzazione Then

                                                                                                                                                                    ' Each parent flag can switch a caller flag off but
                                                                                                                                                                    ' never on. SwAutorizzatoPerPostazioni passed True
                                                                                                                                                                    ' with SwTmp25 False is stored as False. Passed
                                                                                                                                                                    ' False with SwTmp25 True, it stays False.
                                                                                                                                                                    ' SwDisabled and the two Seleziona flags have no
                                                                                                                                                                    ' parent counterpart and are stored as passed.
                                                                                                                                                                    If Not SwMemoTmp1 Then
                                                                                                                                                                        SwUtilizzabileSenzaFornitoreEContratto = False
                                                                                                                                                                    End If
                                                                                                                                                                    If Not SwMemoTmp2 Then
                                                                                                                                                                        SwUtilizzabileConFornitoreEContratto = False
                                                                                                                                                                    End If
                                                                                                                                                                    ' SwTmp17 caps the predefined supplier and contract
                                                                                                                                                                    ' authorization, which the usability rule at the
                                                                                                                                                                    ' start may already have cleared.
                                                                                                                                                                    If Not SwTmp17 Then
                                                                                                                                                                        SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto = False
                                                                                                                                                                    End If
                                                                                                                                                                    ' SwTmp18, SwTmp19 and SwTmp21 cap the assignment,
                                                                                                                                                                    ' closure and approval authorizations; each is
                                                                                                                                                                    ' capped by its own parent flag.
                                                                                                                                                                    If Not SwTmp18 Then
                                                                                                                                                                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione = False
                                                                                                                                                                    End If
                                                                                                                                                                    If Not SwTmp19 Then
                                                                                                                                                                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = False
                                                                                                                                                                    End If
                                                                                                                                                                    ' SwTmp20 caps
                                                                                                                                                                    ' SwIlTicketRichiedeApprovazioneEsplicita.
                                                                                                                                                                    If Not SwTmp20 Then
                                                                                                                                                                        SwIlTicketRichiedeApprovazioneEsplicita = False
                                                                                                                                                                    End If
                                                                                                                                                                    If Not SwTmp21 Then
                                                                                                                                                                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione = False
                                                                                                                                                                    End If
                                                                                                                                                                    ' SwTmp22 to SwTmp24 cap the three hardware-object
                                                                                                                                                                    ' flags.
                                                                                                                                                                    If Not SwTmp22 Then
                                                                                                                                                                        SwAutorizzatoPerOggettiHardware = False
                                                                                                                                                                    End If
                                                                                                                                                                    If Not SwTmp23 Then
                                                                                                                                                                        SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers = False
                                                                                                                                                                    End If
                                                                                                                                                                    If Not SwTmp24 Then
                                                                                                                                                                        SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService = False
                                                                                                                                                                    End If
                                                                                                                                                                    ' SwTmp25 to SwTmp28 cap the four workstation flags.
                                                                                                                                                                    If Not SwTmp25 Then
                                                                                                                                                                        SwAutorizzatoPerPostazioni = False
                                                                                                                                                                    End If
                                                                                                                                                                    If Not SwTmp26 Then
                                                                                                                                                                        SwAutorizzatoPerPostazioniOggettiHardwareContenuti = False
                                                                                                                                                                    End If
                                                                                                                                                                    If Not SwTmp27 Then
                                                                                                                                                                        SwAutorizzatoPerPostazioniConsentiAperturaAllUsers = False
                                                                                                                                                                    End If
                                                                                                                                                                    If Not SwTmp28 Then
                                                                                                                                                                        SwAutorizzatoPerPostazioniConsentiAperturaSelfService = False
                                                                                                                                                                    End If
                                                                                                                                                                    ' SwTmp13, SwTmp11 and SwTmp12 cap the three
                                                                                                                                                                    ' enterprise-service flags.
                                                                                                                                                                    If Not SwTmp13 Then
                                                                                                                                                                        SwAutorizzatoPerServiziEnterprise = False
                                                                                                                                                                    End If
                                                                                                                                                                    If Not SwTmp11 Then
                                                                                                                                                                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers = False
                                                                                                                                                                    End If
                                                                                                                                                                    If Not SwTmp12 Then
                                                                                                                                                                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = False
                                                                                                                                                                    End If
                                                                                                                                                                    ' GUID_NULLO as the third-level key means creation.
                                                                                                                                                                    ' A new GUID is generated here and becomes the key
                                                                                                                                                                    ' of the TipiProblema3 row and of every child row
                                                                                                                                                                    ' inserted after it. All checks above ran with
                                                                                                                                                                    ' GUID_NULLO as the third level.
                                                                                                                                                                    If SIDTipoProblema3 = GUID_NULLO Then   ' Creazione del record.
                                                                                                                                                                        SIDTipoProblema3 = Guid.NewGuid
                                                                                                                                                                        ' The column list and the values list must stay
                                                                                                                                                                        ' aligned one for one. Flags are written through
                                                                                                                                                                        ' ToSqlByte, giving 1 for True and 0 for False;
                                                                                                                                                                        ' GUIDs are written as quoted strings.
                                                                                                                                                                        strSql = "insert into TipiProblema3"
                                                                                                                                                                        strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                                                                                                        strSql = strSql & "   DescrizioneTipoProblema3, SwDisabled,"
                                                                                                                                                                        strSql = strSql & "   SwUtilizzabileSenzaFornitoreEContratto,"
                                                                                                                                                                        strSql = strSql & "   SwUtilizzabileConFornitoreEContratto,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto,"
                                                                                                                                                                        strSql = strSql & "   SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata,"
                                                                                                                                                                        strSql = strSql & "   SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                                                                                                                        strSql = strSql & "   SIDContrattoPredefinitoAperturaChiamata,"
                                                                                                                                                                        strSql = strSql & "   SIDPrioritàPredefinitoAperturaChiamata,"
                                                                                                                                                                        strSql = strSql & "   SIDCoperturaPredefinitoAperturaChiamata,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura,"
                                                                                                                                                                        strSql = strSql & "   SwIlTicketRichiedeApprovazioneEsplicita,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione,"
                                                                                                                                                                        strSql = strSql & "   SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata,"
                                                                                                                                                                        strSql = strSql & "   SIDTipoGruppoSupporto1PredefinitoAperturaChiamata,"
                                                                                                                                                                        strSql = strSql & "   SIDTipoGruppoSupporto2PredefinitoAperturaChiamata,"
                                                                                                                                                                        strSql = strSql & "   SIDGruppoSupportoPredefinitoAperturaChiamata,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzatoPerOggettiHardware,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzatoPerPostazioni,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzatoPerPostazioniOggettiHardwareContenuti,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzatoPerPostazioniConsentiAperturaAllUsers,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzatoPerPostazioniConsentiAperturaSelfService,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzatoPerServiziEnterprise,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers,"
                                                                                                                                                                        strSql = strSql & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService,"
                                                                                                                                                                        strSql = strSql & "   NoteTipoProblema3,"
                                                                                                                                                                        ' The same SIDOperatore and dt fill both the
                                                                                                                                                                        ' modification and the creation columns, so a new
                                                                                                                                                                        ' row starts with equal creation and modification
                                                                                                                                                                        ' stamps.
                                                                                                                                                                        strSql = strSql & "   SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
                                                                                                                                                                        strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                        ' The description and the notes are bound as
                                                                                                                                                                        ' parameters added just before execution, so their
                                                                                                                                                                        ' text is not parsed as part of the statement.
                                                                                                                                                                        strSql = strSql & " @DescrizioneTipoProblema3,"
                                                                                                                                                                        strSql = strSql & SwDisabled.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwUtilizzabileSenzaFornitoreEContratto.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwUtilizzabileConFornitoreEContratto.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & "'" & SIDFornitoreSupportoPredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                        strSql = strSql & "'" & SIDContrattoPredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                        strSql = strSql & "'" & SIDPrioritàPredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                        strSql = strSql & "'" & SIDCoperturaPredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                        strSql = strSql & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwIlTicketRichiedeApprovazioneEsplicita.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & "'" & SIDTipoGruppoSupporto1PredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                        strSql = strSql & "'" & SIDTipoGruppoSupporto2PredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                        strSql = strSql & "'" & SIDGruppoSupportoPredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                        strSql = strSql & SwAutorizzatoPerOggettiHardware.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzatoPerPostazioni.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzatoPerPostazioniOggettiHardwareContenuti.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzatoPerPostazioniConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzatoPerPostazioniConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzatoPerServiziEnterprise.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                                                                                                        strSql = strSql & " @NoteTipoProblema3,"
                                                                                                                                                                        ' BinaryToSQLString and TimeToSQLString place
                                                                                                                                                                        ' SIDOperatore and dt in the statement text. The
                                                                                                                                                                        ' same two calls repeat in every child insert, so
                                                                                                                                                                        ' all rows of one creation share operator and time.
                                                                                                                                                                        strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                        strSql = strSql & TimeToSQLString(dt) & ","
                                                                                                                                                                        strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                        strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                        Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                        Cmd.Transaction = tr
                                                                                                                                                                        ' AddWithValue with string values lets the parameter
                                                                                                                                                                        ' type follow the value. The notes may be of any
                                                                                                                                                                        ' length, because the procedure declares that
                                                                                                                                                                        ' parameter with MaxSize -1.
                                                                                                                                                                        Cmd.Parameters.AddWithValue("@DescrizioneTipoProblema3", DescrizioneTipoProblema3.ToString)
                                                                                                                                                                        Cmd.Parameters.AddWithValue("@NoteTipoProblema3", NoteTipoProblema3.ToString)

                                                                                                                                                                        ' Step 18 is the main insert. Steps 19 to 32 are the
                                                                                                                                                                        ' fourteen child inserts, in the order they appear
                                                                                                                                                                        ' below; a failure at any of them rolls back the
                                                                                                                                                                        ' main row too.
                                                                                                                                                                        Posizione = 18

                                                                                                                                                                        Try
                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                        Catch Errore As Exception
                                                                                                                                                                            SwErrore = True
                                                                                                                                                                            StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                            'Spedisce un messaggio Pipe;
                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                        End Try
                                                                                                                                                                        If Not SwErrore Then
                                                                                                                                                                            ' First child row: an authorized supplier-contract
                                                                                                                                                                            ' pair for the new type, with both GUIDs set to
                                                                                                                                                                            ' GUID_NULLO. Like all the child rows, it carries
                                                                                                                                                                            ' only modification columns, not creation columns.
                                                                                                                                                                            strSql = "insert into TipiProblema3FornitoriContrattiAutorizzati"
                                                                                                                                                                            strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                                                                                                            strSql = strSql & "   SIDFornitore, SIDContratto,"
                                                                                                                                                                            strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                            strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                            strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                            strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                            strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                            strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                            Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                            Cmd.Transaction = tr

                                                                                                                                                                            Posizione = 19

                                                                                                                                                                            Try
                                                                                                                                                                                Cmd.ExecuteNonQuery()
                                                                                                                                                                            Catch Errore As Exception
                                                                                                                                                                                SwErrore = True
                                                                                                                                                                                StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                'Spedisce un messaggio Pipe;
                                                                                                                                                                                Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                            End Try

                                                                                                                                                                            If Not SwErrore Then
                                                                                                                                                                                ' Step 20 records an authorized coverage, with
                                                                                                                                                                                ' supplier, contract and coverage all GUID_NULLO.
                                                                                                                                                                                strSql = "insert into TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati"
                                                                                                                                                                                strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                                                                                                                strSql = strSql & "   SIDFornitore, SIDContratto, SIDCopertura,"
                                                                                                                                                                                strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                Cmd.Transaction = tr

                                                                                                                                                                                Posizione = 20

                                                                                                                                                                                Try
                                                                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                                                                Catch Errore As Exception
                                                                                                                                                                                    SwErrore = True
                                                                                                                                                                                    StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                    'Spedisce un messaggio Pipe;
                                                                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                End Try

                                                                                                                                                                                If Not SwErrore Then
                                                                                                                                                                                    ' Step 21 records an authorized priority, with
                                                                                                                                                                                    ' GUID_NULLO for supplier, contract and priority.
                                                                                                                                                                                    strSql = "insert into TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati"
                                                                                                                                                                                    strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                                                                                                                    strSql = strSql & "   SIDFornitore, SIDContratto, SIDPriorità,"
                                                                                                                                                                                    strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                    strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                    strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                    strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                    strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                    strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                    strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                    strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                    strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                    strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                    Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                    Cmd.Transaction = tr

                                                                                                                                                                                    Posizione = 21

                                                                                                                                                                                    Try
                                                                                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                                                                                    Catch Errore As Exception
                                                                                                                                                                                        SwErrore = True
                                                                                                                                                                                        StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                        'Spedisce un messaggio Pipe;
                                                                                                                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                    End Try

                                                                                                                                                                                    If Not SwErrore Then
                                                                                                                                                                                        ' Step 22 records a support group allowed at
                                                                                                                                                                                        ' assignment, with both group types and the group
                                                                                                                                                                                        ' set to GUID_NULLO.
                                                                                                                                                                                        strSql = "insert into TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                                                                                                                                                                                        strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                                                                                                                        strSql = strSql & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                                                                                                                        strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                        strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                        strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                        strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                        strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                        strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                        strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                        Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                        Cmd.Transaction = tr

                                                                                                                                                                                        Posizione = 22

                                                                                                                                                                                        Try
                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                        Catch Errore As Exception
                                                                                                                                                                                            SwErrore = True
                                                                                                                                                                                            StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                            'Spedisce un messaggio Pipe;
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                        End Try

                                                                                                                                                                                        If Not SwErrore Then
                                                                                                                                                                                            ' Step 23 records the same GUID_NULLO group path for
                                                                                                                                                                                            ' closure.
                                                                                                                                                                                            strSql = "insert into TipiProblema3GruppiSupportoAutorizzatiChiusura"
                                                                                                                                                                                            strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                                                                                                                            strSql = strSql & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                                                                                                                            strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                            strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                            strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                            strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                            strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                            strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                            strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                            Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                            Cmd.Transaction = tr

                                                                                                                                                                                            Posizione = 23

                                                                                                                                                                                            Try
                                                                                                                                                                                                Cmd.ExecuteNonQuery()
                                                                                                                                                                                            Catch Errore As Exception
                                                                                                                                                                                                SwErrore = True
                                                                                                                                                                                                StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                                'Spedisce un messaggio Pipe;
                                                                                                                                                                                                Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                            End Try

                                                                                                                                                                                            If Not SwErrore Then
                                                                                                                                                                                                ' Step 24 records the same GUID_NULLO group path for
                                                                                                                                                                                                ' approval.
                                                                                                                                                                                                strSql = "insert into TipiProblema3GruppiSupportoAutorizzatiApprovazione"
                                                                                                                                                                                                strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                                                                                                                                strSql = strSql & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                                                                                                                                strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                                strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                                strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                                strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                                Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                                Cmd.Transaction = tr

                                                                                                                                                                                                Posizione = 24

                                                                                                                                                                                                Try
                                                                                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                                                                                Catch Errore As Exception
                                                                                                                                                                                                    SwErrore = True
                                                                                                                                                                                                    StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                                    'Spedisce un messaggio Pipe;
                                                                                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                                End Try

                                                                                                                                                                                                If Not SwErrore Then
                                                                                                                                                                                                    ' Step 25 records one authorized suspension, with
                                                                                                                                                                                                    ' SIDSospensione set to GUID_NULLO.
                                                                                                                                                                                                    strSql = "insert into TipiProblema3TipiSospensioneAutorizzati"
                                                                                                                                                                                                    strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDSospensione,"
                                                                                                                                                                                                    strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                                    strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                                    strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                                    strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                                    strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                                    strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                    strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                                    strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                                    Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                                    Cmd.Transaction = tr

                                                                                                                                                                                                    Posizione = 25

                                                                                                                                                                                                    Try
                                                                                                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                                                                                                    Catch Errore As Exception
                                                                                                                                                                                                        SwErrore = True
                                                                                                                                                                                                        StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                                        'Spedisce un messaggio Pipe;
                                                                                                                                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                                    End Try

                                                                                                                                                                                                    If Not SwErrore Then
                                                                                                                                                                                                        ' Step 26 records authorized solution types for
                                                                                                                                                                                                        ' closure, with all three levels set to GUID_NULLO.
                                                                                                                                                                                                        strSql = "insert into TipiProblema3TipiSoluzioneAutorizzatiChiusura"
                                                                                                                                                                                                        strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                                                                                                                                        strSql = strSql & "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
                                                                                                                                                                                                        strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                                        strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                                        strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                        strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                        strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                        strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                                        strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                                        Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                                        Cmd.Transaction = tr

                                                                                                                                                                                                        Posizione = 26

                                                                                                                                                                                                        Try
                                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                                        Catch Errore As Exception
                                                                                                                                                                                                            SwErrore = True
                                                                                                                                                                                                            StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                                            'Spedisce un messaggio Pipe;
                                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                                        End Try

                                                                                                                                                                                                        If Not SwErrore Then
                                                                                                                                                                                                            ' Step 27 records the same solution-type path for
                                                                                                                                                                                                            ' disapproval.
                                                                                                                                                                                                            strSql = "insert into TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
                                                                                                                                                                                                            strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                                                                                                                                            strSql = strSql & "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
                                                                                                                                                                                                            strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                                            strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                                            strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                            strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                            strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                            strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                                            strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                                            Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                                            Cmd.Transaction = tr

                                                                                                                                                                                                            Posizione = 27

                                                                                                                                                                                                            Try
                                                                                                                                                                                                                Cmd.ExecuteNonQuery()
                                                                                                                                                                                                            Catch Errore As Exception
                                                                                                                                                                                                                SwErrore = True
                                                                                                                                                                                                                StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                                                'Spedisce un messaggio Pipe;
                                                                                                                                                                                                                Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                                            End Try

                                                                                                                                                                                                            If Not SwErrore Then
                                                                                                                                                                                                                ' Step 28 records an authorized hardware type, with
                                                                                                                                                                                                                ' type, producer and model each set to GUID_NULLO.
                                                                                                                                                                                                                strSql = "insert into TipiProblema3TipiHardwareAutorizzati"
                                                                                                                                                                                                                strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoHardware,"
                                                                                                                                                                                                                strSql = strSql & "   SIDProduttoreHardware, SIDModelloHardware, SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                                                strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                                                strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                                strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                                strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                                strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                                                strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                                                Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                                                Cmd.Transaction = tr

                                                                                                                                                                                                                Posizione = 28

                                                                                                                                                                                                                Try
                                                                                                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                                                                                                Catch Errore As Exception
                                                                                                                                                                                                                    SwErrore = True
                                                                                                                                                                                                                    StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                                                    'Spedisce un messaggio Pipe;
                                                                                                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                                                End Try

                                                                                                                                                                                                                If Not SwErrore Then
                                                                                                                                                                                                                    ' Step 29 records an authorized hardware object,
                                                                                                                                                                                                                    ' with SIDHardware set to GUID_NULLO.
                                                                                                                                                                                                                    strSql = "insert into TipiProblema3OggettiHardwareAutorizzati"
                                                                                                                                                                                                                    strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDHardware,"
                                                                                                                                                                                                                    strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                                                    strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                                                    strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                                                    strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                                                    strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                                                    strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                                    strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                                                    strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                                                    Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                                                    Cmd.Transaction = tr

                                                                                                                                                                                                                    Posizione = 29

                                                                                                                                                                                                                    Try
                                                                                                                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                                                                                                                    Catch Errore As Exception
                                                                                                                                                                                                                        SwErrore = True
                                                                                                                                                                                                                        StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                                                        'Spedisce un messaggio Pipe;
                                                                                                                                                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                                                    End Try

                                                                                                                                                                                                                    If Not SwErrore Then
                                                                                                                                                                                                                        ' Step 30 records an authorized workstation type,
                                                                                                                                                                                                                        ' with SIDTipoPostazione set to GUID_NULLO.
                                                                                                                                                                                                                        strSql = "insert into TipiProblema3TipiPostazioneAutorizzati"
                                                                                                                                                                                                                        strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoPostazione,"
                                                                                                                                                                                                                        strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                                                        strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                                                        strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                                                        strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                                        strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                                                        strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                                                        Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                                                        Cmd.Transaction = tr

                                                                                                                                                                                                                        Posizione = 30

                                                                                                                                                                                                                        Try
                                                                                                                                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                                                                                                                                        Catch Errore As Exception
                                                                                                                                                                                                                            SwErrore = True
                                                                                                                                                                                                                            StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                                                            'Spedisce un messaggio Pipe;
                                                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                                                        End Try

                                                                                                                                                                                                                        If Not SwErrore Then
                                                                                                                                                                                                                            ' Step 31 records an authorized workstation, with
                                                                                                                                                                                                                            ' SIDPostazione set to GUID_NULLO.
                                                                                                                                                                                                                            strSql = "insert into TipiProblema3PostazioniAutorizzate"
                                                                                                                                                                                                                            strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDPostazione,"
                                                                                                                                                                                                                            strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                                                            strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                                                            strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                                                            strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                                            strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                                                            strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                                                            Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                                                            Cmd.Transaction = tr

                                                                                                                                                                                                                            Posizione = 31

                                                                                                                                                                                                                            Try
                                                                                                                                                                                                                                Cmd.ExecuteNonQuery()
                                                                                                                                                                                                                            Catch Errore As Exception
                                                                                                                                                                                                                                SwErrore = True
                                                                                                                                                                                                                                StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                                                                'Spedisce un messaggio Pipe;
                                                                                                                                                                                                                                Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                                                            End Try

                                                                                                                                                                                                                            If Not SwErrore Then
                                                                                                                                                                                                                                ' Step 32 records an authorized enterprise service;
                                                                                                                                                                                                                                ' it is the last child insert before the commit.
                                                                                                                                                                                                                                strSql = "insert into TipiProblema3ServiziEnterpriseAutorizzati"
                                                                                                                                                                                                                                strSql = strSql & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDServizioEnterprise,"
                                                                                                                                                                                                                                strSql = strSql & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                                                                                                                strSql = strSql & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                                                                                                                strSql = strSql & " '" & SIDTipoProblema3.ToString & "',"
                                                                                                                                                                                                                                strSql = strSql & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                                                                                                                strSql = strSql & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                                                                strSql = strSql & TimeToSQLString(dt) & ")"

                                                                                                                                                                                                                                Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                                                                Cmd.Transaction = tr

                                                                                                                                                                                                                                Posizione = 32

                                                                                                                                                                                                                                Try
                                                                                                                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                                                                                                                Catch Errore As Exception
                                                                                                                                                                                                                                    SwErrore = True
                                                                                                                                                                                                                                    StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message()
                                                                                                                                                                                                                                    'Spedisce un messaggio Pipe;
                                                                                                                                                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                                                                                                                                                End Try

                                                                                                                                                                                                                                If Not SwErrore Then

                                                                                                                                                                                                                                    ' Commit happens only after the main row and all
                                                                                                                                                                                                                                    ' fourteen child inserts have succeeded; Ritorno 5
                                                                                                                                                                                                                                    ' means a creation.
                                                                                                                                                                                                                                    tr.Commit()
                                                                                                                                                                                                                                    Ritorno = 5

                                                                                                                                                                                                                                Else
                                                                                                                                                                                                                                    ' A failure at step 32 rolls back the main row and
                                                                                                                                                                                                                                    ' every child row already inserted in this
                                                                                                                                                                                                                                    ' transaction.
                                                                                                                                                                                                                                    tr.Rollback()
                                                                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                                                                End If
                                                                                                                                                                                                                            Else
                                                                                                                                                                                                                                ' Failure at step 31.
                                                                                                                                                                                                                                tr.Rollback()
                                                                                                                                                                                                                                Ritorno = -1
                                                                                                                                                                                                                            End If
                                                                                                                                                                                                                        Else
                                                                                                                                                                                                                            ' Failure at step 30.
                                                                                                                                                                                                                            tr.Rollback()
                                                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                                                        End If
                                                                                                                                                                                                                    Else
                                                                                                                                                                                                                        ' Failure at step 29.
                                                                                                                                                                                                                        tr.Rollback()
                                                                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                                                                    End If
                                                                                                                                                                                                                Else
                                                                                                                                                                                                                    ' Failure at step 28.
                                                                                                                                                                                                                    tr.Rollback()
                                                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                                                End If
                                                                                                                                                                                                            Else
                                                                                                                                                                                                                ' Failure at step 27.
                                                                                                                                                                                                                tr.Rollback()
                                                                                                                                                                                                                Ritorno = -1
                                                                                                                                                                                                            End If
                                                                                                                                                                                                        Else
                                                                                                                                                                                                            ' Failure at step 26.
                                                                                                                                                                                                            tr.Rollback()
                                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                                        End If
                                                                                                                                                                                                    Else
                                                                                                                                                                                                        ' Failure at step 25.
                                                                                                                                                                                                        tr.Rollback()
                                                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                                                    End If
                                                                                                                                                                                                Else
                                                                                                                                                                                                    ' Failure at step 24.
                                                                                                                                                                                                    tr.Rollback()
                                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                                End If
                                                                                                                                                                                            Else
                                                                                                                                                                                                ' Failure at step 23.
                                                                                                                                                                                                tr.Rollback()
                                                                                                                                                                                                Ritorno = -1
                                                                                                                                                                                            End If
                                                                                                                                                                                        Else
                                                                                                                                                                                            ' Failure at step 22.
                                                                                                                                                                                            tr.Rollback()
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                        End If
                                                                                                                                                                                    Else
                                                                                                                                                                                        ' Failure at step 21.
                                                                                                                                                                                        tr.Rollback()
                                                                                                                                                                                        Ritorno = -1
                                                                                                                                                                                    End If
                                                                                                                                                                                Else
                                                                                                                                                                                    ' Failure at step 20.
                                                                                                                                                                                    tr.Rollback()
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                End If
                                                                                                                                                                            Else
                                                                                                                                                                                ' Failure at step 19, the first child insert.
                                                                                                                                                                                tr.Rollback()
                                                                                                                                                                                Ritorno = -1
                                                                                                                                                                            End If
                                                                                                                                                                        Else
                                                                                                                                                                            ' Failure of the main insert at step 18; no child
                                                                                                                                                                            ' insert was attempted.
                                                                                                                                                                            tr.Rollback()
                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                        End If
                                                                                                                                                                    ElseIf SIDTipoProblema3 <> GUID_SISTEMA Then
                                                                                                                                                                        cSIDOrganizzazione = GUID_NULLO
                                                                                                                                                                        ' The row must already exist under the same
                                                                                                                                                                        ' organization and first two levels. The key columns
                                                                                                                                                                        ' appear only in the WHERE of the update, so this
                                                                                                                                                                        ' path cannot move a type to another parent.
                                                                                                                                                                        strSql = "select SIDOrganizzazione"
                                                                                                                                                                        strSql = strSql & " from TipiProblema3"
                                                                                                                                                                        strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                                        strSql = strSql & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                                                                                                                        strSql = strSql & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                                                                                                                                        strSql = strSql & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                                                                                                                                                                        Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                        Cmd.Transaction = tr

                                                                                                                                                                        Posizione = 33

                                                                                                                                                                        Try
                                                                                                                                                                            ' Step 33; an exception here ends the call with -1.
                                                                                                                                                                            drLocal = Cmd.ExecuteReader()
                                                                                                                                                                        Catch Errore As Exception
                                                                                                                                                                            SwErrore = True
                                                                                                                                                                            StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                                                                                                                            'Spedisce un messaggio Pipe;
                                                                                                                                                                            Pipe.Send(StringaErrore.ToString())
                                                                                                                                                                        End Try

                                                                                                                                                                        If Not SwErrore Then
                                                                                                                                                                            With drLocal
                                                                                                                                                                                If .HasRows Then
                                                                                                                                                                                    .Read()
                                                                                                                                                                                    cSIDOrganizzazione = .GetGuid(0)
                                                                                                                                                                                End If
                                                                                                                                                                                .Close()
                                                                                                                                                                            End With

                                                                                                                                                                            ' The row exists for this organization; otherwise
                                                                                                                                                                            ' -8.
                                                                                                                                                                            If cSIDOrganizzazione = SIDOrganizzazione Then
                                                                                                                                                                                ' The update rewrites the description, every flag,
                                                                                                                                                                                ' every default GUID, the notes and the modification
                                                                                                                                                                                ' stamp. Key columns and creation columns stay
                                                                                                                                                                                ' unchanged, and no child table is touched on this
                                                                                                                                                                                ' path.
                                                                                                                                                                                strSql = "update TipiProblema3"
                                                                                                                                                                                strSql = strSql & " set DescrizioneTipoProblema3 = @DescrizioneTipoProblema3,"
                                                                                                                                                                                strSql = strSql & "   SwDisabled = " & SwDisabled.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwUtilizzabileSenzaFornitoreEContratto = " & SwUtilizzabileSenzaFornitoreEContratto.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwUtilizzabileConFornitoreEContratto = " & SwUtilizzabileConFornitoreEContratto.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto = " & SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = " & SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SIDFornitoreSupportoPredefinitoAperturaChiamata = '" & SIDFornitoreSupportoPredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                                strSql = strSql & "   SIDContrattoPredefinitoAperturaChiamata = '" & SIDContrattoPredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                                strSql = strSql & "   SIDPrioritàPredefinitoAperturaChiamata = '" & SIDPrioritàPredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                                strSql = strSql & "   SIDCoperturaPredefinitoAperturaChiamata = '" & SIDCoperturaPredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                                strSql = strSql & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione = " & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = " & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwIlTicketRichiedeApprovazioneEsplicita = " & SwIlTicketRichiedeApprovazioneEsplicita.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione = " & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata = " & SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SIDTipoGruppoSupporto1PredefinitoAperturaChiamata = '" & SIDTipoGruppoSupporto1PredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                                strSql = strSql & "   SIDTipoGruppoSupporto2PredefinitoAperturaChiamata = '" & SIDTipoGruppoSupporto2PredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                                strSql = strSql & "   SIDGruppoSupportoPredefinitoAperturaChiamata = '" & SIDGruppoSupportoPredefinitoAperturaChiamata.ToString & "',"
                                                                                                                                                                                strSql = strSql & "   SwAutorizzatoPerOggettiHardware = " & SwAutorizzatoPerOggettiHardware.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers = " & SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService = " & SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzatoPerPostazioni = " & SwAutorizzatoPerPostazioni.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzatoPerPostazioniOggettiHardwareContenuti = " & SwAutorizzatoPerPostazioniOggettiHardwareContenuti.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzatoPerPostazioniConsentiAperturaAllUsers = " & SwAutorizzatoPerPostazioniConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzatoPerPostazioniConsentiAperturaSelfService = " & SwAutorizzatoPerPostazioniConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzatoPerServiziEnterprise = " & SwAutorizzatoPerServiziEnterprise.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers = " & SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = " & SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                                                                                                                strSql = strSql & "   NoteTipoProblema3 = @NoteTipoProblema3,"
                                                                                                                                                                                strSql = strSql & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatore) & ","
                                                                                                                                                                                strSql = strSql & "   DataModifica = " & TimeToSQLString(dt)
                                                                                                                                                                                strSql = strSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                                                strSql = strSql & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                                                                                                                                strSql = strSql & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                                                                                                                                                strSql = strSql & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                                                                                                                                                                                Cmd = New SqlCommand(strSql, Dbc)
                                                                                                                                                                                Cmd.Transaction = tr
                                                                                                                                                                                Cmd.Parameters.AddWithValue("@DescrizioneTipoProblema3", DescrizioneTipoProblema3.ToString)
                                                                                                                                                                                Cmd.Parameters.AddWithValue("@NoteTipoProblema3", NoteTipoProblema3.ToString)

                                                                                                                                                                                Posizione = 34

                                                                                                                                                                                Try
                                                                                                                                                                                    ' Step 34; an exception here ends the call with -1.
                                                                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                                                                Catch Errore As Exception
                                                                                                                                                                                    SwErrore = True
                                                                                                                                                                                    StringaErrore = "[" & ThisPrc.ToString & " - " & Right("0000" & Posizione.ToString, 4) & "] - " & Errore.Message
                                                                                                                                                                                    'Spedisce un messaggio Pipe;
                                                                                                                                                                                    Pipe.Send(StringaErrore.ToString())
                                                                                                                                                                                End Try

                                                                                                                                                                                If Not SwErrore Then
                                                                                                                                                                                    ' Commit, and Ritorno 2 means an update.
                                                                                                                                                                                    tr.Commit()
                                                                                                                                                                                    Ritorno = 2
                                                                                                                                                                                Else '' Errore Posizione 34
                                                                                                                                                                                    ' The update statement failed at step 34.
                                                                                                                                                                                    tr.Rollback()
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                End If
                                                                                                                                                                            Else
                                                                                                                                                                                ' -8: no TipiProblema3 row with these keys.
                                                                                                                                                                                tr.Rollback()
                                                                                                                                                                                Ritorno = -8
                                                                                                                                                                            End If
                                                                                                                                                                        Else '' Errore Posizione 33
                                                                                                                                                                            ' The existence query failed at step 33.
                                                                                                                                                                            tr.Rollback()
                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                        End If
                                                                                                                                                                    Else
                                                                                                                                                                        ' -7: the third level passed is GUID_SISTEMA.
                                                                                                                                                                        tr.Rollback()
                                                                                                                                                                        Ritorno = -7
                                                                                                                                                                    End If
                                                                                                                                                                Else
                                                                                                                                                                    ' -10: the parent TipiProblema2 row is missing.
                                                                                                                                                                    tr.Rollback()
                                                                                                                                                                    Ritorno = -10
                                                                                                                                                                End If
                                                                                                                                                            Else '' Errore Posizione 17
                                                                                                                                                                ' The parent read failed at step 17.
                                                                                                                                                                tr.Rollback()
                                                                                                                                                                Ritorno = -1
                                                                                                                                                            End If
                                                                                                                                                        Else
                                                                                                                                                            ' -79: the first level is GUID_SISTEMA.
                                                                                                                                                            tr.Rollback()
                                                                                                                                                            Ritorno = -79
                                                                                                                                                        End If
                                                                                                                                                    Else
                                                                                                                                                        ' -381: the default group is not authorized.
                                                                                                                                                        tr.Rollback()
                                                                                                                                                        Ritorno = -381
                                                                                                                                                    End If
                                                                                                                                                Else
                                                                                                                                                    ' -380: the default group row is missing.
                                                                                                                                                    tr.Rollback()
                                                                                                                                                    Ritorno = -380
                                                                                                                                                End If
                                                                                                                                            Else '' Errore Posizione 16
                                                                                                                                                ' The group query failed at step 16.
                                                                                                                                                tr.Rollback()
                                                                                                                                                Ritorno = -1
                                                                                                                                            End If
                                                                                                                                        Else
                                                                                                                                            ' -379: the second group type is not authorized.
                                                                                                                                            tr.Rollback()
                                                                                                                                            Ritorno = -379
                                                                                                                                        End If
                                                                                                                                    Else
                                                                                                                                        ' -378: the second group type row is missing.
                                                                                                                                        tr.Rollback()
                                                                                                                                        Ritorno = -378
                                                                                                                                    End If
                                                                                                                                Else '' Errore Posizione 15
                                                                                                                                    ' The query failed at step 15.
                                                                                                                                    tr.Rollback()
                                                                                                                                    Ritorno = -1
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                ' -377: the first group type is not authorized.
                                                                                                                                tr.Rollback()
                                                                                                                                Ritorno = -377
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' -376: the first group type row is missing.
                                                                                                                            tr.Rollback()
                                                                                                                            Ritorno = -376
                                                                                                                        End If
                                                                                                                    Else '' Errore Posizione 14
                                                                                                                        ' The query failed at step 14.
                                                                                                                        tr.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' -375: the coverage is not authorized.
                                                                                                                    tr.Rollback()
                                                                                                                    Ritorno = -375
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' -374: the coverage row is missing.
                                                                                                                tr.Rollback()
                                                                                                                Ritorno = -374
                                                                                                            End If
                                                                                                        Else '' Errore Posizione 13
                                                                                                            ' The query failed at step 13.
                                                                                                            tr.Rollback()
                                                                                                            Ritorno = -1
                                                                                                        End If
                                                                                                    Else
                                                                                                        ' -373: the priority is not authorized.
                                                                                                        tr.Rollback()
                                                                                                        Ritorno = -373
                                                                                                    End If
                                                                                                Else
                                                                                                    ' -372: the priority row is missing.
                                                                                                    tr.Rollback()
                                                                                                    Ritorno = -372
                                                                                                End If
                                                                                            Else '' Errore Posizione 12
                                                                                                ' The query failed at step 12.
                                                                                                tr.Rollback()
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else
                                                                                            ' -371: the contract is not authorized.
                                                                                            tr.Rollback()
                                                                                            Ritorno = -371
                                                                                        End If
                                                                                    Else
                                                                                        ' -370: the contract row is missing.
                                                                                        tr.Rollback()
                                                                                        Ritorno = -370
                                                                                    End If
                                                                                Else '' Errore Posizione 11
                                                                                    ' The query failed at step 11.
                                                                                    tr.Rollback()
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                ' -369: the supplier is not authorized.
                                                                                tr.Rollback()
                                                                                Ritorno = -369
                                                                            End If
                                                                        Else
                                                                            ' -368: the supplier row is missing.
                                                                            tr.Rollback()
                                                                            Ritorno = -368
                                                                        End If
                                                                    Else '' Errore Posizione 10
                                                                        ' The query failed at step 10.
                                                                        tr.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else '' Errore Posizione 9
                                                                    ' The configuration byte read failed or returned no
                                                                    ' row at step 9.
                                                                    tr.Rollback()
                                                                    Ritorno = -1
                                                                End If
                                                            Else '' Errore Posizione 8
                                                                ' The configuration query failed at step 8.
                                                                tr.Rollback()
                                                                Ritorno = -1
                                                            End If
                                                        Else '' Errore Posizione 7
                                                            ' The LX002 call failed at step 7.
                                                            tr.Rollback()
                                                            Ritorno = -1
                                                        End If
                                                    Else '' Errore Posizione 6
                                                        ' Creating the LX002 command failed at step 6.
                                                        tr.Rollback()
                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    ' -6: the organization is homed on another server.
                                                    tr.Rollback()
                                                    Ritorno = -6
                                                End If
                                            Else
                                                ' -5: the organization is missing, or GUID_NULLO was
                                                ' passed.
                                                tr.Rollback()
                                                Ritorno = -5
                                            End If
                                        Else '' Errore Posizione 5
                                            ' The organization query failed at step 5.
                                            tr.Rollback()
                                            Ritorno = -1
                                        End If
                                    Else
                                        ' -4: the database is flagged as being updated, or
                                        ' Configurazione has no row.
                                        tr.Rollback()
                                        Ritorno = -4
                                    End If
                                Else '' Errore Posizione 4
                                    ' The Configurazione query failed at step 4.
                                    tr.Rollback()
                                    Ritorno = -1
                                End If
                            Else
                                ' -3: the LX001 reply did not match.
                                tr.Rollback()
                                Ritorno = -3
                            End If
                        Else '' Errore Posizione 3
                            ' The LX001 call failed at step 3.
                            tr.Rollback()
                            Ritorno = -1
                        End If
                    Else '' Errore Posizione 2
                        ' Creating the LX001 command failed at step 2.
                        tr.Rollback()
                        Ritorno = -1
                    End If
                Else '' Errore Posizione 1
                    ' The first query failed at step 1.
                    tr.Rollback()
                    Ritorno = -1
                End If
            End If
        Catch e As Exception
            ' LP marks the last Posizione reached. An exception while reading the parent columns
            ' gives "[SPTipoProblema3CreaOModifica - 0000 - LP: 0017] - " and the message. The
            ' fixed 0000 tells these texts apart from the per-step ones.
            StringaErrore = "[" & ThisPrc.ToString & " - 0000 - LP: " & Right("0000" & Posizione.ToString, 4) & "] - " & e.Message
            'Ritorna un messaggio e dei risultati
            'Spedisce un messaggio Pipe;
            Pipe.Send(StringaErrore.ToString())
            ' An open reader is closed first, since the connection cannot carry out the rollback
            ' while a reader is active on it.
            If Not drLocal Is Nothing AndAlso Not drLocal.IsClosed Then drLocal.Close()
            ' tr is Nothing when the exception happened before BeginTransaction, for instance when
            ' opening the connection failed; nothing is rolled back then.
            If Not tr Is Nothing Then tr.Rollback()
            Ritorno = -1
        Finally
            ' Finally runs on every path, including the rights probe, where Dbc was never created.
            If Not Dbc Is Nothing Then Dbc.Close()
        End Try
    End Sub
End Class
