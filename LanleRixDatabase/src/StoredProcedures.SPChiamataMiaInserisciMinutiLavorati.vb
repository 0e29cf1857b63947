Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures


    ''' <summary>
    ''' Records one manual work period on an open, assigned ticket inside a single transaction on
    ''' the context connection, then sends the work-info notification. Ritorno is 2 when the period
    ''' was saved and the notification went out, and 20 when it was saved but sending failed. It is
    ''' 23 for the execute-rights probe, -1 when an SQL step throws, and a specific negative code
    ''' for each rule that refuses the period. Every check before the insert rolls back when it
    ''' fails.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataMiaInserisciMinutiLavorati(<Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
                                                           <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                                                           ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                                                           ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                                           ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                                                           ByVal AnnoRiferimento As SqlTypes.SqlInt16, _
                                                           ByVal NumeroChiamata As SqlTypes.SqlInt32, _
                                                           ByVal DataInizioLavorazione As SqlTypes.SqlDateTime, _
                                                           ByVal DataFineLavorazione As SqlTypes.SqlDateTime, _
                                                           <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlTypes.SqlString, _
                                                           ByVal SwPublic As SqlTypes.SqlBoolean)

        'Ritorno:
        '2 -> Richieste Inviate
        '20 -> errore in invio richieste
        '-1 errore in SQL
        Dim DataApertura As SqlDateTime
        ' DataChiusura and DataModifica, like DataApertura above, are SqlDateTime, so the ticket
        ' checks compare them directly with the SqlDateTime period parameters and with Calendario,
        ' which converts implicitly from DateTime.
        Dim DataChiusura As SqlDateTime
        Dim DataModifica As SqlDateTime
        ' PrimaDataLavorazione keeps the ticket's DataPrimaLavorazione as a DateTime. It is
        ' compared with DATA_DUMMY twice: once to decide whether the ticket update sets
        ' DataPrimaLavorazione, and once to decide whether a log entry is written.
        Dim PrimaDataLavorazione As DateTime
        ' NewTransaction stays Nothing until the connection has been opened, which is what the
        ' outer Catch tests before it tries to roll back.
        Dim NewTransaction As SqlClient.SqlTransaction = Nothing
        ' AttivaLogChiamate comes from the organization row. When it is set, the modification
        ' counter advances and the log branch runs, including the server check that can return
        ' -94. When it is clear, neither happens and the counter is written back unchanged.
        Dim AttivaLogChiamate As Boolean = False
        ' The three ChiamateSenzaFornitoreEContratto values come from the organization row and
        ' only govern tickets whose SIDFornitoreSupporto is GUID_NULLO: whether manual minutes are
        ' allowed, the longest allowed period in minutes, and whether the period may overlap work
        ' on other tickets.
        Dim ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati As Boolean = False
        Dim ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax As Short = 0
        Dim ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla As Boolean = False
        ' TipoProceduraCorrente serves twice: its name labels every error message, and its integer
        ' value is the third input sent to LX001.
        Dim TipoProceduraCorrente As TipoProcedura = TipoProcedura.SPChiamataMiaInserisciMinutiLavorati
        ' MyCommand is rebuilt for every step. Only its Transaction, and for LX001 its CommandType
        ' and parameters, are set before it runs.
        Dim MyCommand As SqlClient.SqlCommand
        ' MyConnection starts as Nothing so the Finally block can tell whether a connection was
        ' ever created. The rights probe leaves before that happens.
        Dim MyConnection As SqlClient.SqlConnection = Nothing
        ' These three are the contract counterparts of the organization settings above. They are
        ' filled from Contratti only when a row matches the ticket's organization, supplier and
        ' contract, and they decide the limit and permissions for tickets that have a supplier.
        Dim ConsentiInserimentoManualeMinutiLavoratiMinutiMax As Short = 0
        Dim ConsentiInserimentoManualeMinutiLavorati As Boolean = False
        Dim Swt_ConsentiLavorazioneChiamateMultipla As Boolean = False
        Dim Calendario As System.DateTime
        Dim tspan As System.TimeSpan
        ' MinutiLavorati is a DateDiff minute count, which counts minute boundaries crossed. The
        ' limit checks below use tspan instead, so seconds count against the maximum there.
        Dim MinutiLavorati As Long = 0
        ' Each server name below is compared with IstanzaAttuale at a different stage.
        ' ServerModifica may also be blank, ServerCliente must match before anything is written,
        ' and ServerLavorazione only matters when logging is on.
        Dim ServerModifica As String = ""
        ' IntPuntatore is the column ordinal for each reader. It restarts at 0 after every Read
        ' and advances once per column, so adding a column to a select list shifts every later
        ' read of that reader.
        Dim IntPuntatore As Integer
        ' These parameter objects feed LX001, and their names do not match what they carry:
        ' ParametroAnnoModulo holds Giorno, ParametroMese holds Mese, and ParametroProgressivo
        ' holds the procedure code.
        Dim ParametroProgressivo As SqlParameter
        Dim ParametroAnnoModulo As SqlParameter
        Dim ParametroMese As SqlParameter
        Dim InScaricamento As Boolean = True
        ' StrTabella only carries the name of each LX001 parameter as it is added.
        Dim StrTabella As String = ""
        Dim IntRitorno As Integer = 0
        Dim MinutiLavoratiInseriti As Integer = 0
        ' ParametroNumeroProgressivo is the only output of LX001. Its value, copied into
        ' NumeroProgressivo, decides between continuing and returning -3.
        Dim ParametroNumeroProgressivo As SqlParameter
        ' oErr is created only on the success path, with the same connection and transaction, just
        ' before the notification.
        Dim oErr As OggettoMail
        Dim Giorno As Integer
        Dim Mese As Integer
        ' [Step] is set before each guarded execution and never reset. After a failure it still
        ' names the last stage entered, which both the per-step messages and the outer Catch
        ' message report.
        Dim [Step] As Short = 0
        Dim NumeroProgressivo As Integer
        Dim ContestoIniziale As Boolean = True
        Dim IstanzaAttuale As String = ""
        ' SIDContratto and SIDFornitoreSupporto come from the ticket row. Together they select the
        ' contract in Contratti and restrict the overlap count to tickets under the same supplier
        ' and contract.
        Dim SIDContratto As System.Guid = GUID_NULLO
        ' GUID_NULLO in SIDFornitoreSupporto means the ticket has no supplier, which switches
        ' every limit and permission from the contract to the organization.
        Dim SIDFornitoreSupporto As System.Guid = GUID_NULLO
        ' SIDGruppoSupporto and the two SIDTipoGruppoSupporto values come from the ticket. At step
        ' 10 they must all match the operator's GruppiSupportoOperatori row.
        Dim SIDGruppoSupporto As System.Guid = GUID_NULLO
        ' SerialeSIDOperatoreModifica receives the caller's login SID. That SID stamps the new
        ' period, the ticket update and the log entry, and it is also passed to the overlap
        ' function.
        Dim SerialeSIDOperatoreModifica As Byte() = New Byte(85) {}
        ' SerialeSIDOperatoreNT receives the ticket's assigned operator. It is both the key for
        ' the group-membership lookup and one side of the caller comparison, and it is Nothing
        ' when the ticket row has no assigned operator.
        Dim SerialeSIDOperatoreNT As Byte() = New Byte(85) {}
        Dim SIDOrganizzazioneNT As System.Guid
        Dim SIDSospensione As System.Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto1 As System.Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As System.Guid = GUID_NULLO
        ' SQL is rebuilt from scratch for each step by concatenation. GUID parameters go in quoted
        ' through ToString, numbers go in unquoted, dates go through TimeToSQLString and SIDs go
        ' through BinaryToSQLString. Any new condition must follow the same pattern to produce a
        ' valid statement.
        Dim SQL As String = ""
        ' Despite its name, this flag is True when the period fits within the allowed maximum, or
        ' the maximum is 0. It is False when the period is too long.
        Dim ContratoMinutiLavoratiConsentitiTroppoBreve As Boolean = False
        ' Errore is set by any failing guarded step and never cleared, which is why every later
        ' stage is nested under a Not Errore test.
        Dim Errore As Boolean = False
        Dim RecordPresente As Boolean = False
        Dim ContratoMinutiLavoratiAbilitato As Boolean = False
        ' This is True only when the ticket has no work periods at all.
        Dim PeriodoLavorazioneAssente As Boolean = False
        ' ModificaInBasso marks a failure that happens after the ticket update. It sends control
        ' to the rollback instead of the notification, with Ritorno already set to -1 or -94.
        Dim ModificaInBasso As Boolean = False
        ' MyReader starts as Nothing so the outer Catch can tell whether any reader was opened.
        ' After a failed ExecuteReader it still refers to the previous reader, which is already
        ' closed, or stays Nothing if step 1 failed.
        Dim MyReader As SqlDataReader
        Dim ServerCliente As String = ""
        Dim ServerLavorazione As String = ""
        ' UltimoProgressivoLavorazione and UltimoProgressivoModifica hold the ticket's counters as
        ' read. The first gives the new period its number and the second numbers the log entry,
        ' and the ticket update writes both back.
        Dim UltimoProgressivoLavorazione As Integer = 0
        Dim UltimoProgressivoModifica As Integer = 0

        ' SqlContext.Pipe sends each error text back to the calling session as a message, in
        ' addition to StringaErrore.
        Dim MyPipe As SqlPipe = SqlContext.Pipe
        ' Both start as Nothing before the Try, so the outer Catch can test MyReader whatever
        ' point the failure came from.
        MyCommand = Nothing
        MyReader = Nothing
        ' Everything runs inside one Try. Any exception not caught by a step's own Try sets -1 and
        ' rolls back, and Finally still disposes the connection.
        Try
            ' When SwTestaDirittiEsecuzione is set, the procedure returns 23 with an empty
            ' StringaErrore before opening any connection, so such a call has no side effects.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                ' Leaving the Try through GoTo still runs the Finally block, which has no
                ' connection to dispose at this point.
                GoTo ExitProcedure
            End If

            'variabili di inizializzazione
            Calendario = System.DateTime.Now
            ' Giorno and Mese are today's day and month multiplied by MOLTIPLICATORE, then reduced
            ' Mod DIVISORE1 and DIVISORE2, since multiplication binds tighter than Mod. They are
            ' the first two inputs of LX001. Calendario is also reused later as the modification
            ' time and as the "now" that the period end is checked against.
            Giorno = DatePart(DateInterval.Day, Calendario) * MOLTIPLICATORE Mod DIVISORE1
            Mese = DatePart(DateInterval.Month, Calendario) * MOLTIPLICATORE Mod DIVISORE2
            ' CDate on a null SqlDateTime throws, so a missing start or end lands in the outer
            ' Catch with -1 before any connection is opened.
            MinutiLavorati = DateDiff(DateInterval.Minute, CDate(DataInizioLavorazione), CDate(DataFineLavorazione))
            ' tspan drives both the minute limit and the notification. TotalMinutes keeps seconds
            ' as a fraction, so 09:00:00 to 09:30:30 gives 30.5, which fails a limit of 30.
            tspan = CDate(DataFineLavorazione).Subtract(CDate(DataInizioLavorazione))
            ' Fine delle inizializzazioni

            MyConnection = New SqlClient.SqlConnection("context connection=true")
            ' All reads and writes below go through this one transaction. Each refusing branch
            ' rolls it back.
            MyConnection.Open()
            NewTransaction = MyConnection.BeginTransaction()

            'Options    
            SQL = "select @@servername, suser_sid(original_login())"
            ' original_login() names the login that opened the session, so impersonation within
            ' the session does not change the SID read here. @@servername supplies IstanzaAttuale.
            MyCommand = New SqlCommand(SQL, MyConnection)
            MyCommand.Transaction = NewTransaction

            ' Each step wraps only its execution in a Try. A failure sets Errore, sends the
            ' message down the pipe, and leaves the following Errore test to roll back with -1.
            ' [Step] goes into the message so the failing stage can be identified.
            [Step] = 1
            Try
                MyReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                ' The message format is "[<procedure name> - 0003] - <exception text>". Right pads
                ' [Step] to four digits, so Step 12 becomes "0012".
                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                ' Send writes the text to the caller as a message. The same text stays in
                ' StringaErrore, which is assigned only by the rights probe and on exceptions.
                ' Refusal codes and the success codes 2 and 20 leave it unassigned.
                MyPipe.Send(StringaErrore.ToString)
            End Try
            If Not Errore Then
                With MyReader
                    ' A select without a FROM clause returns one row, so HasRows here only guards
                    ' the Read.
                    If .HasRows Then
                        .Read()
                        IntPuntatore = 0
                        ' The value is trimmed and upper-cased so it compares with the server
                        ' names read from Organizzazioni, which are normalised the same way.
                        IstanzaAttuale = .GetString(IntPuntatore).Trim.ToUpper
                        IntPuntatore = IntPuntatore + 1
                        ' GetValue on a varbinary column yields the raw SID bytes, replacing the
                        ' 86-byte buffer allocated above.
                        SerialeSIDOperatoreModifica = .GetValue(IntPuntatore)
                    End If
                    .Close()
                End With
                [Step] = 2
                Try
                    ' LX001 acts as a gate. It receives the scaled day, the scaled month and the
                    ' procedure code, and its output must match a value derived from the current
                    ' year, or the call ends with -3.
                    MyCommand = New SqlCommand("LX001", MyConnection)
                    MyCommand.CommandType = CommandType.StoredProcedure
                    MyCommand.Transaction = NewTransaction
                Catch ex As Exception
                    Errore = True
                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                    MyPipe.Send(StringaErrore.ToString)
                End Try

                If Not Errore Then


                    'parametri pre-ticketing
                    StrTabella = "@I_P01"
                    ParametroAnnoModulo = MyCommand.Parameters.Add(StrTabella, SqlDbType.Int)
                    ParametroAnnoModulo.Value = Giorno
                    ParametroAnnoModulo.Direction = ParameterDirection.Input

                    StrTabella = "@I_P02"
                    ParametroMese = MyCommand.Parameters.Add(StrTabella, SqlDbType.Int)
                    ParametroMese.Value = Mese
                    ParametroMese.Direction = ParameterDirection.Input

                    StrTabella = "@I_P03"
                    ParametroProgressivo = MyCommand.Parameters.Add(StrTabella, SqlDbType.Int)
                    ' The enum member is passed as its integer value, identifying this procedure
                    ' to LX001.
                    ParametroProgressivo.Value = TipoProceduraCorrente
                    ParametroProgressivo.Direction = ParameterDirection.Input

                    StrTabella = "@O_P04"
                    ParametroNumeroProgressivo = MyCommand.Parameters.Add(StrTabella, SqlDbType.Int)
                    ' @O_P04 has no input value. LX001 must assign it, because the check below
                    ' reads it after the call.
                    ParametroNumeroProgressivo.Direction = ParameterDirection.Output

                    [Step] = 3
                    Try
                        ' LX001 runs inside the same transaction, so anything it writes is rolled
                        ' back together with the rest on a refusal.
                        MyCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        Errore = True
                        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                        MyPipe.Send(StringaErrore.ToString)
                    End Try

                    If Not Errore Then
                        'Eseguo il controllo di ritorno sul parametro di uscita dello stored procedure di pre-ticketing appena eseguita 
                        NumeroProgressivo = ParametroNumeroProgressivo.Value

                        ' The year is scaled the same way as the day and month, but reduced by
                        ' DIVISORECORRETTO. Any other answer from LX001 returns -3.
                        If NumeroProgressivo = DatePart(DateInterval.Year, Calendario) * MOLTIPLICATORE Mod DIVISORECORRETTO Then
                            ' Only the first row of Configurazione is read.
                            SQL = "select InAggiornamento from Configurazione"
                            MyCommand = New SqlCommand(SQL, MyConnection)
                            MyCommand.Transaction = NewTransaction
                            [Step] = 4
                            Try
                                MyReader = MyCommand.ExecuteReader()
                            Catch ex As Exception
                                Errore = True
                                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                MyPipe.Send(StringaErrore.ToString)
                            End Try
                            If Not Errore Then
                                With MyReader
                                    ' A missing Configurazione row counts as InAggiornamento =
                                    ' True, so the procedure refuses with -4. It only continues
                                    ' when the flag is explicitly false.
                                    If .HasRows Then
                                        .Read()
                                        ' GetBoolean throws on a NULL InAggiornamento, which ends
                                        ' in the outer Catch with -1 rather than -4.
                                        InScaricamento = .GetBoolean(0)
                                    Else
                                        InScaricamento = True
                                    End If
                                    .Close()
                                End With

                                'Proseguo solo se InScaricamento = False 
                                If Not InScaricamento Then
                                    'begin stored procedure

                                    If DataInizioLavorazione < DataFineLavorazione Then
                                        'inizializzazione variabili
                                        SIDOrganizzazioneNT = GUID_NULLO
                                        ' These per-organization settings apply to tickets without
                                        ' a supplier. Tickets with a supplier take the equivalent
                                        ' values from Contratti further down.
                                        SQL = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate, TicketServerLavorazione,"
                                        SQL = SQL + "   ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla,"
                                        SQL = SQL + "   ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati,"
                                        SQL = SQL + "   ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax"
                                        SQL = SQL + " from Organizzazioni"
                                        SQL = SQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        MyCommand = New SqlCommand(SQL, MyConnection)
                                        MyCommand.Transaction = NewTransaction
                                        [Step] = 5
                                        Try
                                            MyReader = MyCommand.ExecuteReader()
                                        Catch ex As Exception
                                            Errore = True
                                            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                            MyPipe.Send(StringaErrore.ToString)
                                        End Try
                                        If Not Errore Then
                                            With MyReader
                                                ' With no organization row nothing is read.
                                                ' SIDOrganizzazioneNT stays GUID_NULLO and the
                                                ' organization settings keep their False and 0
                                                ' defaults until the -5 refusal.
                                                If .HasRows Then
                                                    .Read()
                                                    ' Columns are read by position, so this sequence
                                                    ' must follow the select list. ServerModifica
                                                    ' receives HomeServer, ServerLavorazione receives
                                                    ' TicketServerModifica, and ServerCliente receives
                                                    ' TicketServerLavorazione. A NULL in any of these
                                                    ' columns throws here and ends in the outer Catch
                                                    ' with -1.
                                                    IntPuntatore = 0
                                                    SIDOrganizzazioneNT = .GetGuid(IntPuntatore)
                                                    IntPuntatore = IntPuntatore + 1
                                                    ServerModifica = .GetString(IntPuntatore).Trim.ToUpper
                                                    IntPuntatore = IntPuntatore + 1
                                                    ServerLavorazione = .GetString(IntPuntatore).Trim.ToUpper
                                                    IntPuntatore = IntPuntatore + 1
                                                    AttivaLogChiamate = .GetBoolean(IntPuntatore)
                                                    IntPuntatore = IntPuntatore + 1
                                                    ServerCliente = .GetString(IntPuntatore).Trim.ToUpper
                                                    IntPuntatore = IntPuntatore + 1
                                                    ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla = .GetBoolean(IntPuntatore)
                                                    IntPuntatore = IntPuntatore + 1
                                                    ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati = .GetBoolean(IntPuntatore)
                                                    IntPuntatore = IntPuntatore + 1
                                                    ' GetInt16 requires a smallint column. A maximum of
                                                    ' 0 later means no limit.
                                                    ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax = .GetInt16(IntPuntatore)
                                                End If
                                                .Close()
                                            End With
                                            ' SIDOrganizzazioneNT was reset to GUID_NULLO before
                                            ' the query, so equality proves the organization row
                                            ' exists; otherwise the call returns -5. The same
                                            ' reset-and-compare pattern is used for the ticket,
                                            ' contract and support group lookups.
                                            If SIDOrganizzazioneNT = SIDOrganizzazione Then
                                                ' The organization's HomeServer must be blank or
                                                ' name this instance; otherwise the call returns -6.
                                                If ServerModifica = IstanzaAttuale Or Trim(ServerModifica) = "" Then
                                                    'inizializzazione variabili
                                                    SIDOrganizzazioneNT = GUID_NULLO
                                                    ' Only a ticket that is currently assigned and not
                                                    ' closed qualifies. If no row matches,
                                                    ' SIDOrganizzazioneNT stays at GUID_NULLO and the
                                                    ' call returns -126.
                                                    SQL = "select SIDOrganizzazione, DataModifica, DataApertura,"
                                                    SQL = SQL + "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                    SQL = SQL + "   UltimoProgressivoModifica, UltimoProgressivoLavorazione, DataPrimaLavorazione,"
                                                    SQL = SQL + "   SIDFornitoreSupporto, SIDContratto, SIDSospensione, DataChiusura"
                                                    SQL = SQL + " from StoricoChiamate"
                                                    SQL = SQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                    SQL = SQL + "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                    SQL = SQL + "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                    SQL = SQL + "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                    SQL = SQL + "   and DataAssegnazioneCorrente is not null"
                                                    SQL = SQL + "   and DataChiusura is null"
                                                    MyCommand = New SqlCommand(SQL, MyConnection)
                                                    MyCommand.Transaction = NewTransaction
                                                    [Step] = 6
                                                    Try
                                                        MyReader = MyCommand.ExecuteReader()
                                                    Catch ex As Exception
                                                        Errore = True
                                                        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                                        MyPipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    If Not Errore Then
                                                        With MyReader
                                                            If .HasRows Then
                                                                .Read()
                                                                ' GetDateTime, GetGuid and GetInt32 throw on NULL.
                                                                ' Only the columns wrapped in a local Try below
                                                                ' tolerate it; a NULL anywhere else ends in the
                                                                ' outer Catch with -1.
                                                                IntPuntatore = 0
                                                                SIDOrganizzazioneNT = .GetGuid(IntPuntatore)
                                                                IntPuntatore = IntPuntatore + 1
                                                                DataModifica = .GetDateTime(IntPuntatore)
                                                                IntPuntatore = IntPuntatore + 1
                                                                DataApertura = .GetDateTime(IntPuntatore)
                                                                IntPuntatore = IntPuntatore + 1
                                                                SIDTipoGruppoSupporto1 = .GetGuid(IntPuntatore)
                                                                IntPuntatore = IntPuntatore + 1
                                                                SIDTipoGruppoSupporto2 = .GetGuid(IntPuntatore)
                                                                IntPuntatore = IntPuntatore + 1
                                                                SIDGruppoSupporto = .GetGuid(IntPuntatore)
                                                                IntPuntatore = IntPuntatore + 1
                                                                Try
                                                                    ' A NULL SIDOperatoreAssegnato comes back as DBNull,
                                                                    ' which cannot be assigned to a byte array, so
                                                                    ' SerialeSIDOperatoreNT becomes Nothing.
                                                                    SerialeSIDOperatoreNT = .GetValue(IntPuntatore)
                                                                Catch ex As Exception
                                                                    SerialeSIDOperatoreNT = Nothing
                                                                End Try
                                                                IntPuntatore = IntPuntatore + 1
                                                                UltimoProgressivoModifica = .GetInt32(IntPuntatore)
                                                                IntPuntatore = IntPuntatore + 1
                                                                UltimoProgressivoLavorazione = .GetInt32(IntPuntatore)
                                                                IntPuntatore = IntPuntatore + 1
                                                                Try
                                                                    ' A NULL DataPrimaLavorazione becomes DATA_DUMMY,
                                                                    ' the marker for "no work recorded yet". That marker
                                                                    ' later decides whether DataPrimaLavorazione is set
                                                                    ' and logged.
                                                                    PrimaDataLavorazione = CType(.GetDateTime(IntPuntatore), DateTime)
                                                                Catch ex As Exception
                                                                    PrimaDataLavorazione = CType(DATA_DUMMY, DateTime)
                                                                End Try
                                                                IntPuntatore = IntPuntatore + 1
                                                                ' GetGuid throws on NULL, so a ticket only reaches
                                                                ' the supplier logic below if both columns hold a
                                                                ' value, with GUID_NULLO standing for no supplier.
                                                                SIDFornitoreSupporto = .GetGuid(IntPuntatore)
                                                                IntPuntatore = IntPuntatore + 1
                                                                SIDContratto = .GetGuid(IntPuntatore)
                                                                IntPuntatore = IntPuntatore + 1
                                                                Try
                                                                    ' A NULL here means the ticket is not suspended;
                                                                    ' GUID_NULLO is the value the check below expects.
                                                                    SIDSospensione = .GetGuid(IntPuntatore)
                                                                Catch ex As Exception
                                                                    SIDSospensione = GUID_NULLO
                                                                End Try
                                                                IntPuntatore = IntPuntatore + 1
                                                                ' The query requires DataChiusura is null, so for a
                                                                ' row found here GetDateTime throws and DataChiusura
                                                                ' becomes DATA_DUMMY. The closed-ticket check below
                                                                ' relies on that.
                                                                Try
                                                                    DataChiusura = .GetDateTime(IntPuntatore)
                                                                Catch ex As Exception
                                                                    DataChiusura = DATA_DUMMY
                                                                End Try
                                                            End If
                                                            .Close()
                                                        End With
                                                        If SIDOrganizzazioneNT = SIDOrganizzazione Then
                                                            ' Ticket checks, each with its own code: last
                                                            ' modification before now (-127), still open (-87),
                                                            ' opened strictly before the period starts (-317),
                                                            ' period not ending after now (-318), and not
                                                            ' suspended (-258). Because the test is Calendario
                                                            ' >= DataFineLavorazione, an end exactly equal to
                                                            ' now is accepted.
                                                            If DataModifica < Calendario Then
                                                                If DataChiusura = DATA_DUMMY Then
                                                                    ' This comparison is strict too. A ticket opened at
                                                                    ' 08:00 refuses a period starting at 08:00 with -317
                                                                    ' and accepts one starting at 08:01.
                                                                    If DataApertura < DataInizioLavorazione Then
                                                                        If Calendario >= DataFineLavorazione Then
                                                                            If SIDSospensione = GUID_NULLO Then
                                                                                'inizializzazione variabili
                                                                                SIDOrganizzazioneNT = GUID_NULLO
                                                                                ' Contract limits apply to tickets with a supplier.
                                                                                ' A ticket whose SIDFornitoreSupporto is GUID_NULLO
                                                                                ' matches no contract here, and this is accepted
                                                                                ' below. Its contract flags then stay False and 0
                                                                                ' and are never consulted.
                                                                                SQL = "select SIDOrganizzazione, ConsentiLavorazioneChiamateMultipla,"
                                                                                SQL = SQL + "   ConsentiInserimentoManualeMinutiLavorati, ConsentiInserimentoManualeMinutiLavoratiMinutiMax"
                                                                                SQL = SQL + " from Contratti"
                                                                                SQL = SQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                SQL = SQL + "   and SIDFornitore = '" & SIDFornitoreSupporto.ToString & "'"
                                                                                SQL = SQL + "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                                                                MyCommand = New SqlCommand(SQL, MyConnection)
                                                                                MyCommand.Transaction = NewTransaction
                                                                                [Step] = 7
                                                                                Try
                                                                                    MyReader = MyCommand.ExecuteReader()
                                                                                Catch ex As Exception
                                                                                    Errore = True
                                                                                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                                                                    MyPipe.Send(StringaErrore.ToString)
                                                                                End Try
                                                                                If Not Errore Then
                                                                                    With MyReader
                                                                                        ' A missing contract leaves the three contract
                                                                                        ' settings at False and 0 and leaves
                                                                                        ' SIDOrganizzazioneNT at GUID_NULLO. The next test
                                                                                        ' turns that into -48, but only for tickets with a
                                                                                        ' supplier.
                                                                                        If .HasRows Then
                                                                                            .Read()
                                                                                            IntPuntatore = 0
                                                                                            SIDOrganizzazioneNT = .GetGuid(IntPuntatore)
                                                                                            IntPuntatore = IntPuntatore + 1
                                                                                            ' Swt_ConsentiLavorazioneChiamateMultipla is the
                                                                                            ' contract's permission for overlapping work. The
                                                                                            ' overlap test consults it only for tickets with a
                                                                                            ' supplier.
                                                                                            Swt_ConsentiLavorazioneChiamateMultipla = .GetBoolean(IntPuntatore)
                                                                                            IntPuntatore = IntPuntatore + 1
                                                                                            ConsentiInserimentoManualeMinutiLavorati = .GetBoolean(IntPuntatore)
                                                                                            IntPuntatore = IntPuntatore + 1
                                                                                            ' GetInt16 again requires a smallint column. As with
                                                                                            ' the organization value, a maximum of 0 means no
                                                                                            ' limit.
                                                                                            ConsentiInserimentoManualeMinutiLavoratiMinutiMax = .GetInt16(IntPuntatore)
                                                                                        End If
                                                                                        .Close()
                                                                                    End With
                                                                                    ' With a supplier, the contract must exist, or the
                                                                                    ' call returns -48. Without a supplier, the contract
                                                                                    ' lookup result does not matter.
                                                                                    If SIDOrganizzazioneNT = SIDOrganizzazione Or SIDFornitoreSupporto = GUID_NULLO Then
                                                                                        ' The last period is the one with the highest
                                                                                        ' ProgressivoLavorazione, which is also how new
                                                                                        ' periods are numbered below.
                                                                                        SQL = "select top 1 DataFineLavorazione"
                                                                                        SQL = SQL + " from StoricoChiamatePeriodiLavorazione"
                                                                                        SQL = SQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                        SQL = SQL + "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                        SQL = SQL + "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                        SQL = SQL + "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                        SQL = SQL + " order by ProgressivoLavorazione desc"
                                                                                        MyCommand = New SqlCommand(SQL, MyConnection)
                                                                                        MyCommand.Transaction = NewTransaction
                                                                                        [Step] = 8
                                                                                        Try
                                                                                            MyReader = MyCommand.ExecuteReader()
                                                                                        Catch ex As Exception
                                                                                            Errore = True
                                                                                            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                        If Not Errore Then
                                                                                            ' This stays DATA_DUMMY both when the last period
                                                                                            ' has a NULL end and when there are no periods;
                                                                                            ' PeriodoLavorazioneAssente tells the two cases
                                                                                            ' apart.
                                                                                            Dim Dataultimoperiodolavorato As DateTime = DATA_DUMMY
                                                                                            With MyReader
                                                                                                If .HasRows Then
                                                                                                    .Read()
                                                                                                    Try
                                                                                                        Dataultimoperiodolavorato = .GetDateTime(0)
                                                                                                    Catch ex As Exception
                                                                                                        Dataultimoperiodolavorato = DATA_DUMMY
                                                                                                    End Try
                                                                                                Else
                                                                                                    PeriodoLavorazioneAssente = True
                                                                                                End If
                                                                                                .Close()
                                                                                            End With
                                                                                            ' A last period still without an end returns -319.
                                                                                            ' Otherwise the new period must start strictly after
                                                                                            ' the last one ended, or the call returns -320. For
                                                                                            ' example, with a last end of 10:00, a start of
                                                                                            ' 10:00 is refused and a start of 10:01 is accepted.
                                                                                            ' A ticket with no periods skips both tests.
                                                                                            If Dataultimoperiodolavorato <> DATA_DUMMY Or PeriodoLavorazioneAssente Then
                                                                                                ' When no period exists, DataInizioLavorazione is
                                                                                                ' still compared with DATA_DUMMY here, but the Or
                                                                                                ' makes the result True either way.
                                                                                                If DataInizioLavorazione > Dataultimoperiodolavorato Or PeriodoLavorazioneAssente Then
                                                                                                    ' Counts tickets of the same organization, supplier
                                                                                                    ' and contract that were open over the whole period
                                                                                                    ' and for which FNIsProcessingTimeOverlapping
                                                                                                    ' returns 1 for the caller and this period.
                                                                                                    ' SIDTipoChiamata, AnnoRiferimento and
                                                                                                    ' NumeroChiamata inside the call are unquoted, so
                                                                                                    ' they are each row's own columns, not this ticket's
                                                                                                    ' values. The result goes into
                                                                                                    ' MinutiLavoratiInseriti, which holds a ticket
                                                                                                    ' count, not minutes.
                                                                                                    SQL = "select count(*)"
                                                                                                    SQL = SQL + " from StoricoChiamate"
                                                                                                    SQL = SQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                    ' For a ticket without a supplier, GUID_NULLO is
                                                                                                    ' embedded here, so the count covers other tickets
                                                                                                    ' that also store GUID_NULLO as their supplier and
                                                                                                    ' have the same SIDContratto.
                                                                                                    SQL = SQL + "   and SIDFornitoreSupporto = '" & SIDFornitoreSupporto.ToString & "'"
                                                                                                    SQL = SQL + "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                                                                                    ' Only tickets opened before the period starts and
                                                                                                    ' not closed by its end are candidates. A ticket
                                                                                                    ' closed exactly at the period's end is excluded,
                                                                                                    ' because the test is strict.
                                                                                                    SQL = SQL + "   and DataApertura < " & TimeToSQLString(DataInizioLavorazione)
                                                                                                    SQL = SQL + "   and (DataChiusura > " & TimeToSQLString(DataFineLavorazione) & " or DataChiusura is null)"
                                                                                                    ' Nothing in the where clause excludes the ticket
                                                                                                    ' being updated. It meets the other conditions (same
                                                                                                    ' keys, opened before the start, still open), so it
                                                                                                    ' is counted whenever the function returns 1 for it.
                                                                                                    SQL = SQL + "   and dbo.FNIsProcessingTimeOverlapping('" & SIDOrganizzazione.ToString & "',"
                                                                                                    SQL = SQL + "     SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                                                                                    SQL = SQL + TimeToSQLString(DataInizioLavorazione) & ", "
                                                                                                    SQL = SQL + TimeToSQLString(DataFineLavorazione) & ", "
                                                                                                    ' The caller's SID is the function's last argument;
                                                                                                    ' it is the same SID that stamps the new period.
                                                                                                    SQL = SQL + BinaryToSQLString(SerialeSIDOperatoreModifica) & ") = 1"
                                                                                                    MyCommand = New SqlCommand(SQL, MyConnection)
                                                                                                    MyCommand.Transaction = NewTransaction
                                                                                                    [Step] = 9
                                                                                                    Try
                                                                                                        MyReader = MyCommand.ExecuteReader()
                                                                                                    Catch ex As Exception
                                                                                                        Errore = True
                                                                                                        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                                                                                        MyPipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                    If Not Errore Then
                                                                                                        With MyReader
                                                                                                            If .HasRows Then
                                                                                                                .Read()
                                                                                                                ' count(*) always returns exactly one row.
                                                                                                                MinutiLavoratiInseriti = .GetInt32(0)
                                                                                                            End If
                                                                                                            .Close()
                                                                                                        End With
                                                                                                        ' When no overlapping ticket is found, the check
                                                                                                        ' passes. When there are one or more, the period is
                                                                                                        ' accepted only if concurrent work is allowed: by
                                                                                                        ' the organization flag for tickets without a
                                                                                                        ' supplier, or by the contract flag for tickets with
                                                                                                        ' one. Otherwise the call returns -323.
                                                                                                        If MinutiLavoratiInseriti = 0 Or _
                                                                                                            (MinutiLavoratiInseriti > 0 And _
                                                                                                            ((SIDFornitoreSupporto = GUID_NULLO And ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla) Or _
                                                                                                            (SIDFornitoreSupporto <> GUID_NULLO And Swt_ConsentiLavorazioneChiamateMultipla))) Then
                                                                                                            'cerca personale abilitato alla modifica dello stato chiamata
                                                                                                            SIDOrganizzazioneNT = GUID_NULLO
                                                                                                            ' The ticket's assigned operator must belong to the
                                                                                                            ' ticket's own support group, matching both group
                                                                                                            ' types and the group itself, or the call returns
                                                                                                            ' -89.
                                                                                                            SQL = "select SIDOrganizzazione"
                                                                                                            SQL = SQL + " from GruppiSupportoOperatori"
                                                                                                            SQL = SQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                            SQL = SQL + "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                            SQL = SQL + "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                            SQL = SQL + "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                            SQL = SQL + "   and SIDOperatoreNT = " & BinaryToSQLString(SerialeSIDOperatoreNT)
                                                                                                            MyCommand = New SqlCommand(SQL, MyConnection)
                                                                                                            MyCommand.Transaction = NewTransaction
                                                                                                            [Step] = 10
                                                                                                            Try
                                                                                                                MyReader = MyCommand.ExecuteReader()
                                                                                                            Catch ex As Exception
                                                                                                                Errore = True
                                                                                                                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                            End Try
                                                                                                            If Not Errore Then
                                                                                                                With MyReader
                                                                                                                    If .HasRows Then
                                                                                                                        .Read()
                                                                                                                        SIDOrganizzazioneNT = .GetGuid(0)
                                                                                                                    End If
                                                                                                                    .Close()
                                                                                                                End With
                                                                                                                ' A missing membership row leaves
                                                                                                                ' SIDOrganizzazioneNT at GUID_NULLO and returns -89
                                                                                                                ' before the caller check runs, so -89 takes
                                                                                                                ' precedence over -88.
                                                                                                                If SIDOrganizzazioneNT = SIDOrganizzazione Then
                                                                                                                    ' ContestoIniziale is never changed here, so the
                                                                                                                    ' assigned operator must be the calling login. The
                                                                                                                    ' two SIDs are compared as the strings
                                                                                                                    ' BinaryToString produces, and a mismatch returns
                                                                                                                    ' -88.
                                                                                                                    If Not ContestoIniziale Or (ContestoIniziale And BinaryToString(SerialeSIDOperatoreNT) = BinaryToString(SerialeSIDOperatoreModifica)) Then
                                                                                                                        ' ServerCliente holds TicketServerLavorazione and
                                                                                                                        ' must name this instance; otherwise the call
                                                                                                                        ' returns -129.
                                                                                                                        If ServerCliente = IstanzaAttuale Then
                                                                                                                            'verifica che il contratto abbia i minuti lavorati validi come intervalli di lavorazione
                                                                                                                            If SIDFornitoreSupporto <> GUID_NULLO Then
                                                                                                                                ' The period must fit the maximum: the contract
                                                                                                                                ' value for tickets with a supplier, the
                                                                                                                                ' organization value otherwise, with 0 meaning
                                                                                                                                ' unlimited. With a maximum of 60, 09:00 to 10:00
                                                                                                                                ' (60 minutes) passes, and 09:00 to 10:01 fails with
                                                                                                                                ' -324, or -325 without a supplier. This range test
                                                                                                                                ' runs before the enablement test, so an oversized
                                                                                                                                ' period is reported as out of range even where
                                                                                                                                ' manual entry is disabled.
                                                                                                                                If tspan.TotalMinutes <= ConsentiInserimentoManualeMinutiLavoratiMinutiMax Or ConsentiInserimentoManualeMinutiLavoratiMinutiMax = 0 Then
                                                                                                                                    ContratoMinutiLavoratiConsentitiTroppoBreve = True
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                ' This is the same limit test for tickets without a
                                                                                                                                ' supplier, using the organization maximum. With a
                                                                                                                                ' maximum of 45, a 45-minute period passes and a
                                                                                                                                ' 46-minute one returns -325.
                                                                                                                                If tspan.TotalMinutes <= ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax Or ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax = 0 Then
                                                                                                                                    ContratoMinutiLavoratiConsentitiTroppoBreve = True
                                                                                                                                End If
                                                                                                                            End If
                                                                                                                            ' Manual entry must be enabled by the same source
                                                                                                                            ' that supplied the maximum. If it is not, the call
                                                                                                                            ' returns -314 with a supplier and -315 without.
                                                                                                                            If ContratoMinutiLavoratiConsentitiTroppoBreve = True Then
                                                                                                                                ' The supplier test is repeated inside each
                                                                                                                                ' condition. A supplier ticket with the contract
                                                                                                                                ' flag off fails here, falls to the inner test,
                                                                                                                                ' fails that as well, and ends with False.
                                                                                                                                If SIDFornitoreSupporto <> GUID_NULLO And ConsentiInserimentoManualeMinutiLavorati = True Then
                                                                                                                                    ContratoMinutiLavoratiAbilitato = True
                                                                                                                                Else
                                                                                                                                    If SIDFornitoreSupporto = GUID_NULLO And ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati = True Then
                                                                                                                                        ContratoMinutiLavoratiAbilitato = True
                                                                                                                                    Else
                                                                                                                                        ContratoMinutiLavoratiAbilitato = False
                                                                                                                                    End If
                                                                                                                                End If
                                                                                                                                If ContratoMinutiLavoratiAbilitato = True Then
                                                                                                                                    ' The new period takes the next
                                                                                                                                    ' ProgressivoLavorazione: with 3 periods recorded,
                                                                                                                                    ' it is inserted as 4 and the ticket's counter is
                                                                                                                                    ' written back as 4. The modification counter only
                                                                                                                                    ' advances when AttivaLogChiamate is on; otherwise
                                                                                                                                    ' it is written back unchanged.
                                                                                                                                    UltimoProgressivoLavorazione = UltimoProgressivoLavorazione + 1
                                                                                                                                    If AttivaLogChiamate Then
                                                                                                                                        UltimoProgressivoModifica = UltimoProgressivoModifica + 1
                                                                                                                                    End If
                                                                                                                                    ' This repeats the ServerCliente check that was
                                                                                                                                    ' already passed above. Its Else branch returns
                                                                                                                                    ' -302.
                                                                                                                                    If ServerCliente = IstanzaAttuale Then
                                                                                                                                        ' The new row takes the ticket's four key columns,
                                                                                                                                        ' the incremented ProgressivoLavorazione, and the
                                                                                                                                        ' period bounds exactly as they were passed in.
                                                                                                                                        SQL = "insert into StoricoChiamatePeriodiLavorazione"
                                                                                                                                        SQL = SQL + "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoLavorazione,"
                                                                                                                                        SQL = SQL + "   DataInizioLavorazione, DataFineLavorazione, SIDOperatoreLavorazione)"
                                                                                                                                        SQL = SQL + " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                        SQL = SQL + "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                        SQL = SQL + AnnoRiferimento.ToString & ", "
                                                                                                                                        SQL = SQL + NumeroChiamata.ToString & ", "
                                                                                                                                        SQL = SQL + UltimoProgressivoLavorazione.ToString & ","
                                                                                                                                        SQL = SQL + TimeToSQLString(DataInizioLavorazione) & ","
                                                                                                                                        SQL = SQL + TimeToSQLString(DataFineLavorazione) & ","
                                                                                                                                        ' The period is attributed to the calling login,
                                                                                                                                        ' which the check above has already matched to the
                                                                                                                                        ' assigned operator.
                                                                                                                                        SQL = SQL + BinaryToSQLString(SerialeSIDOperatoreModifica) & ")"
                                                                                                                                        MyCommand = New SqlCommand(SQL, MyConnection)
                                                                                                                                        MyCommand.Transaction = NewTransaction
                                                                                                                                        [Step] = 11
                                                                                                                                        Try
                                                                                                                                            MyCommand.ExecuteNonQuery()
                                                                                                                                        Catch ex As Exception
                                                                                                                                            Errore = True
                                                                                                                                            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try
                                                                                                                                        If Not Errore Then
                                                                                                                                            SQL = "update StoricoChiamate"
                                                                                                                                            ' DataModifica is stamped with Calendario, the time
                                                                                                                                            ' taken at the start of the procedure. It is the
                                                                                                                                            ' same instant used for the "not after now" checks.
                                                                                                                                            SQL = SQL + " set DataModifica = " & TimeToSQLString(Calendario) & ","
                                                                                                                                            ' SIDOperatoreModifica on the ticket becomes the
                                                                                                                                            ' caller's SID. By this point the caller has been
                                                                                                                                            ' matched to the assigned operator.
                                                                                                                                            SQL = SQL + "   SIDOperatoreModifica = " & BinaryToSQLString(SerialeSIDOperatoreModifica) & ","
                                                                                                                                            ' DataPrimaLavorazione is only filled when the
                                                                                                                                            ' ticket had none, and it receives the period's
                                                                                                                                            ' start. An existing value is
                                                                                                                                            ' never overwritten.
                                                                                                                                            If PrimaDataLavorazione = DATA_DUMMY Then
                                                                                                                                                SQL = SQL + "   DataPrimaLavorazione = " & TimeToSQLString(DataInizioLavorazione) & ","
                                                                                                                                            End If
                                                                                                                                            SQL = SQL + "   UltimoProgressivoModifica = " & UltimoProgressivoModifica.ToString & ","
                                                                                                                                            SQL = SQL + "   UltimoProgressivoLavorazione = " & UltimoProgressivoLavorazione.ToString
                                                                                                                                            SQL = SQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                            SQL = SQL + "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                            SQL = SQL + "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                            SQL = SQL + "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                            MyCommand = New SqlCommand(SQL, MyConnection)
                                                                                                                                            MyCommand.Transaction = NewTransaction
                                                                                                                                            [Step] = 12
                                                                                                                                            Try
                                                                                                                                                MyCommand.ExecuteNonQuery()
                                                                                                                                            Catch ex As Exception
                                                                                                                                                Errore = True
                                                                                                                                                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                                            End Try
                                                                                                                                            If Not Errore Then
                                                                                                                                                ' With logging off, nothing is logged and
                                                                                                                                                ' ModificaInBasso stays False, so the notification
                                                                                                                                                ' is sent and the transaction is committed.
                                                                                                                                                If Not AttivaLogChiamate Then
                                                                                                                                                    ModificaInBasso = False
                                                                                                                                                Else
                                                                                                                                                    ' With logging on, the organization's
                                                                                                                                                    ' TicketServerModifica, held in ServerLavorazione,
                                                                                                                                                    ' must name this instance. Otherwise ModificaInBasso
                                                                                                                                                    ' rolls back the period and the update, which have
                                                                                                                                                    ' already run, and returns -94.
                                                                                                                                                    If ServerLavorazione = IstanzaAttuale Then
                                                                                                                                                        ' For a later period, where DataPrimaLavorazione was
                                                                                                                                                        ' already set, no log row is written.
                                                                                                                                                        ' UltimoProgressivoModifica has nevertheless been
                                                                                                                                                        ' advanced and written back by the update.
                                                                                                                                                        If PrimaDataLavorazione = DATA_DUMMY Then
                                                                                                                                                            ' A log entry is written only for the first period
                                                                                                                                                            ' on the ticket, when DataPrimaLavorazione goes from
                                                                                                                                                            ' unset to set. It uses the ProgressivoModifica just
                                                                                                                                                            ' incremented.
                                                                                                                                                            SQL = " insert into StoricoChiamateLogModifiche"
                                                                                                                                                            SQL = SQL + "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                                            SQL = SQL + "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                            SQL = SQL + " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                            SQL = SQL + "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                            SQL = SQL + AnnoRiferimento.ToString & ", "
                                                                                                                                                            SQL = SQL + NumeroChiamata.ToString & ", "
                                                                                                                                                            ' The log entry's ProgressivoModifica is the
                                                                                                                                                            ' advanced counter. With the ticket at 7 before the
                                                                                                                                                            ' call, the entry is numbered 8, matching what the
                                                                                                                                                            ' update wrote.
                                                                                                                                                            SQL = SQL & UltimoProgressivoModifica & ","
                                                                                                                                                            ' The log entry's DataModifica is Calendario, the
                                                                                                                                                            ' same value stamped on the ticket.
                                                                                                                                                            SQL = SQL + TimeToSQLString(Calendario) & ","
                                                                                                                                                            SQL = SQL + BinaryToSQLString(SerialeSIDOperatoreModifica) & ")"
                                                                                                                                                            MyCommand = New SqlCommand(SQL, MyConnection)
                                                                                                                                                            MyCommand.Transaction = NewTransaction
                                                                                                                                                            [Step] = 13
                                                                                                                                                            Try
                                                                                                                                                                MyCommand.ExecuteNonQuery()
                                                                                                                                                            Catch ex As Exception
                                                                                                                                                                Errore = True
                                                                                                                                                                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                                                            End Try
                                                                                                                                                            If Not Errore Then
                                                                                                                                                                ' StringaModificaChiamataData builds the statement
                                                                                                                                                                ' for the CampoDataPrimaLavorazione change. It is
                                                                                                                                                                ' passed DATA_DUMMY as the old value and
                                                                                                                                                                ' DataInizioLavorazione as the new one, under the
                                                                                                                                                                ' same UltimoProgressivoModifica as the entry above.
                                                                                                                                                                SQL = StringaModificaChiamataData(SIDOrganizzazione, _
                                                                                                                                                                            CType(SIDTipoChiamata, Guid), CType(AnnoRiferimento, Short), CType(NumeroChiamata, Integer), UltimoProgressivoModifica, _
                                                                                                                                                                            CodiceCampoModificatoInChiamata.CampoDataPrimaLavorazione, _
                                                                                                                                                                            DATA_DUMMY, DataInizioLavorazione)
                                                                                                                                                                MyCommand = New SqlCommand(SQL, MyConnection)
                                                                                                                                                                MyCommand.Transaction = NewTransaction
                                                                                                                                                                [Step] = 14
                                                                                                                                                                Try
                                                                                                                                                                    MyCommand.ExecuteNonQuery()
                                                                                                                                                                Catch ex As Exception
                                                                                                                                                                    ' This is one of the places ModificaInBasso becomes
                                                                                                                                                                    ' True. It makes the code below roll back the
                                                                                                                                                                    ' period, the ticket update and the log entry, and
                                                                                                                                                                    ' skip the notification.
                                                                                                                                                                    ModificaInBasso = True
                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
                                                                                                                                                                    MyPipe.Send(StringaErrore.ToString)
                                                                                                                                                                End Try
                                                                                                                                                            Else
                                                                                                                                                                ' This branch is reached when the log insert at step
                                                                                                                                                                ' 13 failed. Its message has already been sent, and
                                                                                                                                                                ' this only routes to the rollback with -1.
                                                                                                                                                                ModificaInBasso = True
                                                                                                                                                                Ritorno = -1
                                                                                                                                                            End If
                                                                                                                                                        End If
                                                                                                                                                    Else
                                                                                                                                                        ModificaInBasso = True
                                                                                                                                                        Ritorno = -94
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not ModificaInBasso Then
                                                                                                                                                    'invio ticket
                                                                                                                                                    oErr = New OggettoMail(MyConnection, NewTransaction, SIDOrganizzazione)
                                                                                                                                                    ' tspan gives it the period length, while
                                                                                                                                                    ' TestoWorkinfo and SwPublic are passed in
                                                                                                                                                    ' unchanged. Its Boolean result alone chooses
                                                                                                                                                    ' between 2 and 20.
                                                                                                                                                    If oErr.InviaMessaggi_TicketInserimentoManualePeriodoDiLavorazione(SIDTipoChiamata, _
                                                                                                                                                        AnnoRiferimento, NumeroChiamata, tspan, TestoWorkinfo, SwPublic) Then
                                                                                                                                                        'invio ticket ok
                                                                                                                                                        Ritorno = 2
                                                                                                                                                    Else
                                                                                                                                                        'invio ticket non ok
                                                                                                                                                        Ritorno = 20
                                                                                                                                                    End If
                                                                                                                                                    ' The commit follows the notification attempt in
                                                                                                                                                    ' both outcomes, so a failed send returns 20 while
                                                                                                                                                    ' the period and the ticket update are kept.
                                                                                                                                                    NewTransaction.Commit()
                                                                                                                                                Else
                                                                                                                                                    ' Ritorno already holds -1 or -94 from the branch
                                                                                                                                                    ' that set ModificaInBasso, so only the rollback is
                                                                                                                                                    ' needed here.
                                                                                                                                                    NewTransaction.Rollback()
                                                                                                                                                End If
                                                                                                                                            Else
                                                                                                                                                ' This is reached when step 12, the ticket update,
                                                                                                                                                ' failed. The inserted period is undone with it.
                                                                                                                                                NewTransaction.Rollback()
                                                                                                                                                Ritorno = -1
                                                                                                                                            End If
                                                                                                                                        Else
                                                                                                                                            ' This is reached when step 11, the period insert,
                                                                                                                                            ' failed.
                                                                                                                                            NewTransaction.Rollback()
                                                                                                                                            Ritorno = -1
                                                                                                                                        End If
                                                                                                                                    Else
                                                                                                                                        NewTransaction.Rollback()
                                                                                                                                        Ritorno = -302
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    'il contratto non prevede l'inserimento manuale dei minuti lavorati
                                                                                                                                    NewTransaction.Rollback()
                                                                                                                                    If SIDFornitoreSupporto <> GUID_NULLO Then
                                                                                                                                        Ritorno = -314
                                                                                                                                    Else
                                                                                                                                        Ritorno = -315
                                                                                                                                    End If
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                'minuti lavorati fuori range
                                                                                                                                NewTransaction.Rollback()
                                                                                                                                If SIDFornitoreSupporto <> GUID_NULLO Then
                                                                                                                                    Ritorno = -324
                                                                                                                                Else
                                                                                                                                    Ritorno = -325
                                                                                                                                End If
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            NewTransaction.Rollback()
                                                                                                                            Ritorno = -129
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        'permesso negato
                                                                                                                        NewTransaction.Rollback()
                                                                                                                        Ritorno = -88
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    'permesso negato
                                                                                                                    NewTransaction.Rollback()
                                                                                                                    Ritorno = -89
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' This is reached when step 10, the membership
                                                                                                                ' query, failed.
                                                                                                                NewTransaction.Rollback()
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' For example, a ticket with a supplier, two
                                                                                                            ' overlapping tickets and the contract flag False
                                                                                                            ' ends here.
                                                                                                            NewTransaction.Rollback()
                                                                                                            Ritorno = -323
                                                                                                        End If
                                                                                                    Else
                                                                                                        ' This is reached when step 9, the overlap count,
                                                                                                        ' failed.
                                                                                                        NewTransaction.Rollback()
                                                                                                        Ritorno = -1
                                                                                                    End If
                                                                                                Else
                                                                                                    NewTransaction.Rollback()
                                                                                                    Ritorno = -320
                                                                                                End If
                                                                                            Else
                                                                                                NewTransaction.Rollback()
                                                                                                Ritorno = -319

                                                                                            End If
                                                                                        Else
                                                                                            ' This is reached when step 8, the last-period
                                                                                            ' query, failed.
                                                                                            NewTransaction.Rollback()
                                                                                            Ritorno = -1
                                                                                        End If
                                                                                    Else
                                                                                        NewTransaction.Rollback()
                                                                                        Ritorno = -48
                                                                                    End If
                                                                                Else
                                                                                    ' This is reached when step 7, the contract query,
                                                                                    ' failed.
                                                                                    NewTransaction.Rollback()
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                NewTransaction.Rollback()
                                                                                Ritorno = -258
                                                                            End If
                                                                        Else
                                                                            NewTransaction.Rollback()
                                                                            Ritorno = -318
                                                                        End If
                                                                    Else
                                                                        NewTransaction.Rollback()
                                                                        Ritorno = -317
                                                                    End If
                                                                Else
                                                                    NewTransaction.Rollback()
                                                                    Ritorno = -87
                                                                End If
                                                            Else
                                                                NewTransaction.Rollback()
                                                                Ritorno = -127
                                                            End If
                                                        Else
                                                            NewTransaction.Rollback()
                                                            Ritorno = -126
                                                        End If
                                                    Else
                                                        ' This is reached when step 6, the ticket query,
                                                        ' failed.
                                                        NewTransaction.Rollback()
                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    NewTransaction.Rollback()
                                                    Ritorno = -6
                                                End If
                                            Else
                                                NewTransaction.Rollback()
                                                Ritorno = -5
                                            End If
                                        Else
                                            ' This is reached when step 5, the organization query,
                                            ' failed.
                                            NewTransaction.Rollback()
                                            Ritorno = -1
                                        End If
                                    Else
                                        NewTransaction.Rollback()
                                        Ritorno = -316
                                    End If
                                Else
                                    NewTransaction.Rollback()
                                    Ritorno = -4
                                End If
                            Else
                                ' This is reached when step 4, the Configurazione query, failed.
                                NewTransaction.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            NewTransaction.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        ' This is reached when step 3, the execution of LX001, failed.
                        NewTransaction.Rollback()
                        Ritorno = -1
                    End If
                Else
                    ' This is reached when step 2, building the LX001 command, failed.
                    NewTransaction.Rollback()
                    Ritorno = -1
                End If
            Else
                ' This is reached when step 1, the server name and caller SID query, failed.
                NewTransaction.Rollback()
                Ritorno = -1
            End If
        Catch ex As Exception
            ' Failures outside the per-step Try blocks end here, such as a NULL read from a column
            ' or a failed type conversion. The message carries "0000" and, after "LP:", the last
            ' [Step] reached. For example, "[... - 0000 - LP: 0009] - ..." marks an error while
            ' handling the overlap count.
            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & "0000" & " - LP: " & Right("0000" & [Step].ToString, 4) & "] - " & ex.Message
            MyPipe.Send(StringaErrore.ToString)
            ' An open reader left by a failed read is closed first, so the connection is free for
            ' the rollback.
            If Not MyReader Is Nothing AndAlso Not MyReader.IsClosed Then MyReader.Close()
            ' The transaction exists only once the connection has been opened, so an earlier
            ' failure, such as a null period date, has nothing to roll back.
            If Not NewTransaction Is Nothing Then
                NewTransaction.Rollback()
            End If
            Ritorno = -1
        Finally
            ' Dispose runs on every exit path once the connection exists, whether the transaction
            ' was committed, rolled back or abandoned by an exception.
            If Not MyConnection Is Nothing Then MyConnection.Dispose()
        End Try
' The rights probe jumps here. When the procedure returns, only Ritorno and StringaErrore have
' been set.
ExitProcedure:
        Exit Sub
    End Sub

End Class
