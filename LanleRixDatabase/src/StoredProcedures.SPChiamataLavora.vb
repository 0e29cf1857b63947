' Runs inside SQL Server as a CLR procedure and moves one ticket into or out of active work for
' the calling login. Control passes down a deep chain of nested checks. Each check reads one table
' through the shared context connection and transaction, closes its reader, and then either goes
' one level deeper or falls to its matching Else, which rolls back and sets a code. When every
' check passes, the ticket row, its work period, an optional note and, with logging on, several
' log rows are written under one timestamp. The mail object then runs on the same transaction, and
' only after it returns is the transaction committed.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server
Imports System.Text
Imports Microsoft.VisualBasic.DateAndTime

Partial Public Class StoredProcedures
    ''' <summary>
    ''' Starts or stops the caller's work on one ticket, identified by organization, ticket type,
    ''' year and number. Every read and write runs in one transaction on the context connection, and
    ''' any failed check rolls all of it back. Ritorno is 2 when everything is committed and the
    ''' notification mail went out. It is 20 when everything is committed but the mail call returned
    ''' False. It is 23 when only the execution rights were probed. Every other value is negative
    ''' and means the transaction was rolled back. StringaErrore is filled only when a statement
    ''' raised an exception; a failed business check sets Ritorno alone.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataLavora( _
                                    <Out()> ByRef Ritorno As SqlInt32, _
                                    <Out()> ByRef StringaErrore As SqlString, _
                                    ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                    ByVal SIDOrganizzazione As SqlGuid, _
                                    ByVal SIDTipoChiamata As SqlGuid, _
                                    ByVal AnnoRiferimento As SqlInt16, _
                                    ByVal NumeroChiamata As SqlInt32, _
                                    ByVal SwAvviaLavorazione As SqlBoolean, _
                                    <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
                                    ByVal SwPublic As SqlBoolean _
                                )

        ' Holds the organization's AttivaLogChiamate column. When True, the modification
        ' progressive is advanced, the TicketServerModifica server check runs, and the status,
        ' modification and field-change log rows are written. When False, all of that is skipped
        ' and the mail and commit follow directly after the work note. The flag is also handed to
        ' the helper that may run before a start.
        Dim SwAbilitaGestoreStandard As Boolean
        Dim DataChiamata As Date
        ' Begun once after the connection opens and handed to every command, to both Tran_ helpers
        ' and to the mail object. Every later read therefore sees the uncommitted writes made
        ' earlier in the same call. Each path through the nested checks ends either in Commit
        ' after the mail step or in the Rollback found in the Else that matches the failed test.
        Dim Transazione As SqlTransaction
        ' Current-work date read from the ticket, with DATA_DUMMY standing for null. On stop it
        ' serves twice: it is subtracted from TimeStampOperazione to give the duration sent with
        ' the mail, and it is the old value in the field-change row for the current-work date.
        Dim CorrenteDataLavorazioneCorrente As Date
        ' First-work date read from the ticket, with DATA_DUMMY standing for null. While it is
        ' DATA_DUMMY, the ticket update also stamps the first-work date and operator, and with
        ' logging on two extra field-change rows are written. Once the date is set, later starts
        ' leave both columns and those log rows alone.
        Dim CorrenteDataPrimaLavorazione As Date
        ' Previous first-work operator SID. It is used only as the old value in the field-change
        ' row written on the first start with logging on.
        Dim CorrenteSIDOperatorePrimaLavorazione As Byte()
        ' Organization value from the column
        ' ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla. It decides whether
        ' several operators may work the ticket at once, but only for a ticket whose supplier is
        ' GUID_NULLO. Tickets with a supplier use the contract flag instead.
        Dim SwConsentiLavorazioneChiamateMultiplaTicket As Boolean
        ' Enum member for this procedure. Its ToString text opens every error tag, and its numeric
        ' value goes to LX001 as @I_P03.
        Dim ProceduraCorrente As TipoProcedura = TipoProcedura.SPChiamataLavora
        ' Replaced by a New SqlCommand for every statement, so parameters added for one step, such
        ' as the four for LX001, never carry over into the next statement.
        Dim Cmd As SqlCommand
        ' Starts as Nothing so that the Finally block can tell whether a connection was ever
        ' created. The rights-probe exit leaves it Nothing.
        Dim Connessione As SqlConnection = Nothing
        ' Contract's ConsentiLavorazioneChiamateMultipla value. It stays False when no contract
        ' row is found. That can happen only on a ticket without a supplier, because a missing
        ' contract on a ticket with a supplier already ends with -48.
        Dim SwConsentiLavorazioneChiamateMultiplaContratto As Boolean
        Dim TimeStampOperazione As Date
        Dim DurataLavorazione As TimeSpan
        ' Result of the helper that may run before a start. The value 2 means continue, and any
        ' other value is returned unchanged as Ritorno after a rollback.
        Dim RitornoElaborazione As Integer
        ' Despite its name, this holds the organization's HomeServer column, trimmed and
        ' upper-cased. It is only ever compared with the server name, and an empty value passes
        ' that comparison.
        Dim CorrenteOrganizzazioneUtente As String
        ' Running column ordinal for the multi-column reads. It is reset to 0 before each row and
        ' advanced after each Get call. The Get calls must therefore stay in the same order as the
        ' columns of the matching select list, and adding a column to one but not the other shifts
        ' every later read onto the wrong column.
        Dim IndiceParametro As Integer
        ' Parameters built for the LX001 call only. No other statement in this procedure uses
        ' command parameters, except the note insert, which adds its own.
        Dim Parametro, ParamInput, ParamInput1 As SqlParameter
        ' Receives Configurazione.InAggiornamento. Despite the name, the procedure goes on only
        ' when this is False, and a True value ends with -4. The initial True therefore means
        ' stop, not go.
        Dim SwNonInAggiornamento As Boolean
        Dim NomeParametro As String
        Dim AnnoIntero As Integer
        ' Output parameter @O_P04 of LX001. Its value is compared with a figure derived from the
        ' current year before any ticket data is read.
        Dim ParamOutput As SqlParameter
        ' Created only after every write of this call has succeeded, just before the commit.
        Dim ObjMail As OggettoMail
        ' Day and month inputs for LX001. Both come from TimeStampOperazione, so they agree with
        ' the year used in the later check on LX001's output.
        Dim DayOffset, MonthOffset As Integer
        ' Number of the step in progress, from 1 to 19. Each statement sets it just before
        ' running, so both the local error text and the outer handler's text name the step that
        ' was reached last.
        Dim CampoAperto As Short
        ' LX001's output converted to Integer before the year check.
        Dim IntRitorno As Integer
        Dim SwEsisteAssegnazioneOperatori As Boolean = False
        ' Stays 0 if an exception comes before the first query, for example from Open. The outer
        ' error text then carries 0000 as the step.
        CampoAperto = 0
        SwNonInAggiornamento = True
        ' Server name from @@servername, trimmed and upper-cased. It is compared with the
        ' organization's HomeServer, TicketServerLavorazione and TicketServerModifica columns.
        Dim CorrenteNomeMacchina As String
        ' The ticket's contract, supplier and support group, all GUID_NULLO until the ticket row
        ' is read.
        Dim SIDCorrenteContratto, SIDCorrenteFornitoreSupporto, SIDCorrenteGruppoSupporto As Guid
        ' Binary login SIDs. CorrenteSIDOperatoreAssegnato comes from the ticket's assigned
        ' operator. CorrenteSIDOperatore is the caller's SID, and it is written into every
        ' modified-by, first-work, work-period and note-author column of this call.
        Dim CorrenteSIDOperatoreAssegnato, CorrenteSIDOperatore As Byte()
        ' SIDOrganizzazioneChiamata is a found-row marker shared by every existence query. It is
        ' reset to GUID_NULLO, set from the first column if a row comes back, and then compared
        ' with SIDOrganizzazione. Equality means the row exists for this organization.
        Dim SIDOrganizzazioneChiamata, SIDSospensione As Guid
        ' The first two support-group keys of the ticket. They start at GUID_NULLO and are
        ' overwritten from the ticket row. They are used in the membership query and copied into
        ' the status log row.
        Dim SIDCorrenteGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDCorrenteGruppoSupporto2 As Guid = GUID_NULLO
        SIDCorrenteGruppoSupporto = GUID_NULLO
        ' An 86-element placeholder, because Visual Basic array bounds are inclusive. It is
        ' replaced when the ticket row is read, or set to Nothing if that column is null.
        CorrenteSIDOperatoreAssegnato = New Byte(85) {}
        CorrenteOrganizzazioneUtente = ""
        Dim Pipeline As SqlPipe
        Dim TestoComando As String
        ' EsitoTest is the shared failure flag. Once a step sets it, every following If Not
        ' EsitoTest is skipped and control drops to the Else that rolls back.
        Dim EsitoTest, SwSendMsgLavoraChiamata, SwConsentiLavorazioneChiamateMultipla, SwAggiornamento As Boolean
        ' Shared reader variable. Every step closes it before the next command runs, and the outer
        ' handler closes it if an exception left it open.
        Dim Cursore As SqlDataReader
        ' Despite its name, SIDApplicazione holds the organization's TicketServerLavorazione
        ' column, trimmed and upper-cased, and it must equal the server name or the call ends with
        ' -302. OrganizzazioneHomeServer holds TicketServerModifica, which is checked only when
        ' logging is on.
        Dim SIDApplicazione, OrganizzazioneHomeServer As String
        ' The ticket's UltimoProgressivoLavorazione, which is the number of its latest work
        ' period.
        Dim CorrenteProgressivoLavorazione As Integer
        ' The ticket's UltimoProgressivoLogStatoEAssegnazioni. It is never changed in place. When
        ' the status moves, this value plus one is written to the ticket and used as the number of
        ' the new status log row.
        Dim CorrenteProgressivoLogStatoEAssegnazioni As Integer = 0
        SIDApplicazione = ""
        SwAggiornamento = False
        CorrenteProgressivoLavorazione = 0
        OrganizzazioneHomeServer = ""
        ' The ticket's UltimoProgressivoModifica. It goes up by one only when logging is on. That
        ' new value numbers the modification header row and each field-change row of this call.
        Dim CorrenteProgressivoModifica As Integer = 0
        SwConsentiLavorazioneChiamateMultiplaTicket = False
        SwConsentiLavorazioneChiamateMultiplaContratto = False
        SwConsentiLavorazioneChiamateMultipla = False
        ' 2 is the continue value that is tested after the optional helper call.
        RitornoElaborazione = 2
        AnnoIntero = 0
        CorrenteSIDOperatore = New Byte(85) {}
        Dim NomeOperatorePrimaLavorazione As String
        ' Status read together with the ticket row. It stays INDEFINITO if no row comes back, but
        ' that case already ends with -126 before the status is tested.
        Dim StatoChiamata As StatusChiamata = StatusChiamata.INDEFINITO
        NomeOperatorePrimaLavorazione = ""
        DurataLavorazione = TimeSpan.Zero
        SIDCorrenteFornitoreSupporto = GUID_NULLO
        SIDCorrenteContratto = GUID_NULLO
        SIDSospensione = GUID_NULLO
        CorrenteNomeMacchina = ""
        ' Text sent through the pipe reaches the calling client as an informational message, in
        ' addition to being returned in StringaErrore.
        Pipeline = SqlContext.Pipe
        Cmd = Nothing
        Cursore = Nothing
        TestoComando = ""
        EsitoTest = False
        NomeParametro = ""
        SwSendMsgLavoraChiamata = False
        ' Status after the ticket update, read only when logging is on. It is compared with
        ' StatoChiamata to decide whether a status log row and a status field-change row are
        ' written.
        Dim StatoChiamataAttuale As StatusChiamata

        ' The outer handler catches what the local Try blocks do not cover. This includes reader
        ' Get calls on null or mistyped columns, the CInt on LX001's output, and exceptions from
        ' the helpers and the mail object.
        Try
            'Devo solo testare se esiste questa sp
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            ' One timestamp is taken once and used for every date written here: the ticket update,
            ' the work period, the work note, all log rows and the duration. This keeps all rows
            ' of one operation on the same instant.
            TimeStampOperazione = Date.Now

            ' In Visual Basic, * binds tighter than Mod. This is therefore (day * MOLTIPLICATORE)
            ' Mod DIVISORE1; for day 17 it is (17 * MOLTIPLICATORE) Mod DIVISORE1.
            DayOffset = DatePart(DateInterval.Day, TimeStampOperazione) * MOLTIPLICATORE Mod DIVISORE1
            ' Both offsets are computed from the one timestamp taken above and passed to LX001 as
            ' @I_P01 and @I_P02.
            MonthOffset = DatePart(DateInterval.Month, TimeStampOperazione) * MOLTIPLICATORE Mod DIVISORE2

            'apro la connessione del contesto
            Connessione = New SqlConnection("context connection=true")
            ' The context connection reuses the caller's session. It opens only when this code
            ' runs as a SQL Server CLR procedure, and its statements run with the caller's
            ' permissions.
            Connessione.Open()

            'Apro la transazione
            Transazione = Connessione.BeginTransaction()

            ' Returns one row with this server's name and the SID of the login that opened the
            ' session. ORIGINAL_LOGIN ignores any EXECUTE AS context switch, so the SID names the
            ' real caller even under impersonation.
            TestoComando = "select @@servername, suser_sid(original_login())"

            Cmd = New SqlCommand(TestoComando, Connessione)
            ' While BeginTransaction is pending, ADO.NET refuses to run a command on this
            ' connection unless the command carries the same transaction. That is why every new
            ' SqlCommand below sets Cmd.Transaction.
            Cmd.Transaction = Transazione

            CampoAperto = 1
            Try
                ' Step 1. If it fails, every later step is skipped and the call ends with -1 from
                ' the outermost Else.
                Cursore = Cmd.ExecuteReader
            Catch Ex As Exception
                ' The flag is set instead of returning, so control passes down to the matching
                ' Else, where the rollback takes place.
                EsitoTest = True
                ' The error text tags the step that failed. With CampoAperto 3 it reads
                ' "[SPChiamataLavora - 0003] - " followed by the message, and Right pads the step
                ' to four digits (12 gives 0012).
                StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                Pipeline.Send(StringaErrore.ToString)
            End Try

            If Not EsitoTest Then
                With Cursore
                    If .HasRows Then
                        .Read()
                        ' Trimmed and upper-cased once here, so every later server-name comparison
                        ' is made against the same normalized text.
                        CorrenteNomeMacchina = UCase(Trim(.GetString(0)))
                        ' The Object that GetValue returns for the varbinary SID is converted to
                        ' Byte() on assignment.
                        CorrenteSIDOperatore = .GetValue(1)
                    End If
                    ' A context connection allows only one open reader at a time. Each reader must
                    ' be closed before the next command on Connessione runs, or that command
                    ' throws.
                    .Close()
                End With

                ' Step 2 only builds the LX001 command. A failure here ends with -1 before any
                ' parameter is added.
                CampoAperto = 2
                Try
                    ' LX001 runs as a stored procedure on the same connection and transaction, and
                    ' its four parameters are matched by name.
                    Cmd = New SqlCommand("LX001", Connessione)
                    Cmd.CommandType = CommandType.StoredProcedure
                    Cmd.Transaction = Transazione
                Catch Ex As Exception
                    EsitoTest = True
                    StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                    Pipeline.Send(StringaErrore.ToString)
                End Try

                If Not EsitoTest Then

                    'creo l'oggetto parametro
                    NomeParametro = "@I_P01"
                    ' @I_P01 takes the day offset. @I_P02, below, takes the month offset.
                    ParamInput = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParamInput.Value = DayOffset
                    ParamInput.Direction = ParameterDirection.Input
                    'creo l'oggetto parametro al secondo parametro
                    NomeParametro = "@I_P02"
                    ParamInput1 = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParamInput1.Value = MonthOffset
                    ParamInput1.Direction = ParameterDirection.Input
                    'creo l'oggetto parametro al terzo parametro
                    NomeParametro = "@I_P03"
                    Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ' The enum goes in as its numeric value, because the parameter is declared
                    ' Int.
                    Parametro.Value = ProceduraCorrente
                    Parametro.Direction = ParameterDirection.Input
                    'creo l'oggetto parametro di uscita
                    NomeParametro = "@O_P04"
                    ' LX001 is expected to set @O_P04, whose value is read after the call returns.
                    ParamOutput = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParamOutput.Direction = ParameterDirection.Output

                    'eseguo la query
                    CampoAperto = 3
                    Try
                        ' Step 3. An error raised inside LX001 ends the call with -1.
                        Cmd.ExecuteNonQuery()
                    Catch Ex As Exception
                        EsitoTest = True
                        StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                        Pipeline.Send(StringaErrore.ToString)
                    End Try
                    If Not EsitoTest Then

                        ' CInt of a DBNull output throws, so LX001 leaving @O_P04 unset ends in
                        ' the outer handler with -1.
                        IntRitorno = CInt(ParamOutput.Value)

                        ' The output of LX001 must equal (year * MOLTIPLICATORE) Mod
                        ' DIVISORECORRETTO for the year of TimeStampOperazione. Otherwise the
                        ' procedure stops with -3 before touching any ticket data.
                        If IntRitorno = DatePart(DateInterval.Year, TimeStampOperazione) * MOLTIPLICATORE Mod DIVISORECORRETTO Then

                            ' Only the first row is read, so Configurazione is expected to hold a
                            ' single row.
                            TestoComando = "select InAggiornamento from Configurazione"

                            Cmd = New SqlCommand(TestoComando, Connessione)
                            Cmd.Transaction = Transazione

                            CampoAperto = 4
                            Try
                                ' Step 4 reads the maintenance flag from Configurazione.
                                Cursore = Cmd.ExecuteReader
                            Catch Ex As Exception
                                EsitoTest = True
                                StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                Pipeline.Send(StringaErrore.ToString)
                            End Try

                            If Not EsitoTest Then
                                With Cursore
                                    If .HasRows Then
                                        .Read()
                                        ' GetBoolean throws on a null InAggiornamento, and that
                                        ' ends in the outer handler with -1.
                                        SwNonInAggiornamento = .GetBoolean(0)
                                    Else
                                        ' A Configurazione table with no rows is treated as being
                                        ' under update and ends with -4.
                                        SwNonInAggiornamento = True
                                    End If
                                    .Close()
                                End With

                                'controllo che il DB non sia in aggiornamento
                                If Not SwNonInAggiornamento Then
                                    ' Reset so that a missing organization row leaves the marker
                                    ' unequal to SIDOrganizzazione, which ends with -5.
                                    SIDOrganizzazioneChiamata = GUID_NULLO

                                    ' Column order drives the positional reads below. Column 0 is
                                    ' SIDOrganizzazione, 1 is HomeServer into
                                    ' CorrenteOrganizzazioneUtente, 2 is TicketServerModifica into
                                    ' OrganizzazioneHomeServer, 3 is AttivaLogChiamate into
                                    ' SwAbilitaGestoreStandard, 4 is TicketServerLavorazione into
                                    ' SIDApplicazione, and 5 is the multi-operator flag into
                                    ' SwConsentiLavorazioneChiamateMultiplaTicket.
                                    TestoComando = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate, TicketServerLavorazione,"
                                    TestoComando &= "   ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla"
                                    TestoComando &= " from Organizzazioni"
                                    ' The organization key goes in as a quoted GUID literal, and
                                    ' every key in the statements below is built the same way.
                                    TestoComando &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                    Cmd = New SqlCommand(TestoComando, Connessione)
                                    Cmd.Transaction = Transazione

                                    CampoAperto = 5
                                    Try
                                        ' Step 5 reads the organization settings. A failure ends
                                        ' with -1.
                                        Cursore = Cmd.ExecuteReader
                                    Catch Ex As Exception
                                        EsitoTest = True
                                        StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                        Pipeline.Send(StringaErrore.ToString)
                                    End Try

                                    If Not EsitoTest Then
                                        With Cursore
                                            If .HasRows Then
                                                .Read()
                                                IndiceParametro = 0
                                                SIDOrganizzazioneChiamata = .GetGuid(IndiceParametro)
                                                IndiceParametro += 1
                                                ' GetString throws on null. HomeServer,
                                                ' TicketServerModifica and TicketServerLavorazione
                                                ' therefore all need a value, even an empty one, or
                                                ' the call ends in the outer handler with -1.
                                                CorrenteOrganizzazioneUtente = .GetString(IndiceParametro).Trim.ToUpper
                                                IndiceParametro += 1
                                                OrganizzazioneHomeServer = .GetString(IndiceParametro).Trim.ToUpper
                                                IndiceParametro += 1
                                                SwAbilitaGestoreStandard = .GetBoolean(IndiceParametro)
                                                IndiceParametro += 1
                                                SIDApplicazione = .GetString(IndiceParametro).Trim.ToUpper
                                                IndiceParametro += 1
                                                SwConsentiLavorazioneChiamateMultiplaTicket = .GetBoolean(IndiceParametro)
                                            End If
                                            .Close()
                                        End With

                                        ' The marker equals the input only if the organization row
                                        ' was read. Otherwise the result is -5.
                                        If SIDOrganizzazioneChiamata = SIDOrganizzazione Then
                                            ' HomeServer must be empty or equal to this server's
                                            ' name, both already trimmed and upper-cased.
                                            ' Otherwise the result is -6.
                                            If CorrenteOrganizzazioneUtente = CorrenteNomeMacchina Or Trim(CorrenteOrganizzazioneUtente) = "" Then
                                                'Leggo lo storico chiamata
                                                SIDOrganizzazioneChiamata = GUID_NULLO
                                                ' Column order for the positional reads below:
                                                ' organization, DataModifica, the three group keys,
                                                ' assigned operator, the three progressives,
                                                ' first-work operator and its login name, first-work
                                                ' and current-work dates, supplier, contract,
                                                ' suspension, and the computed status.
                                                TestoComando = "select SIDOrganizzazione, DataModifica,"
                                                TestoComando &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                TestoComando &= "   UltimoProgressivoModifica, UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoLavorazione,"
                                                TestoComando &= "   SIDOperatorePrimaLavorazione, suser_sname(SIDOperatorePrimaLavorazione),"
                                                TestoComando &= "   DataPrimaLavorazione, DataLavorazioneCorrente,"
                                                TestoComando &= "   SIDFornitoreSupporto, SIDContratto, SIDSospensione,"
                                                ' The status is computed by FNTicketStatus in this
                                                ' same select, before anything is changed. It is the
                                                ' old status used later in the status logs and
                                                ' passed to the mail.
                                                TestoComando &= "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                TestoComando &= " from StoricoChiamate"
                                                ' Every key comes from the inputs, so the only row
                                                ' that can come back is the one the caller named.
                                                TestoComando &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                TestoComando &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                TestoComando &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                TestoComando &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                ' Only a ticket that is assigned and not closed is
                                                ' returned. Any other ticket, or an unknown one,
                                                ' leaves the reset value in place and ends with
                                                ' -126.
                                                TestoComando &= "   and DataAssegnazioneCorrente is not null"
                                                TestoComando &= "   and DataChiusura is null"

                                                Cmd = New SqlCommand(TestoComando, Connessione)
                                                Cmd.Transaction = Transazione

                                                CampoAperto = 6
                                                Try
                                                    ' Step 6 reads the ticket. A failure ends with -1
                                                    ' from its matching Else.
                                                    Cursore = Cmd.ExecuteReader
                                                Catch Ex As Exception
                                                    EsitoTest = True
                                                    StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                    Pipeline.Send(StringaErrore.ToString)
                                                End Try

                                                If Not EsitoTest Then
                                                    With Cursore
                                                        If .HasRows Then
                                                            .Read()
                                                            IndiceParametro = 0
                                                            SIDOrganizzazioneChiamata = .GetGuid(IndiceParametro)
                                                            IndiceParametro += 1
                                                            DataChiamata = .GetDateTime(IndiceParametro)
                                                            IndiceParametro += 1
                                                            ' The three group keys are read without a Try, so a
                                                            ' null in any of them ends in the outer handler with
                                                            ' -1. They are needed for the membership check and
                                                            ' for the status log row.
                                                            SIDCorrenteGruppoSupporto1 = .GetGuid(IndiceParametro)
                                                            IndiceParametro += 1
                                                            SIDCorrenteGruppoSupporto2 = .GetGuid(IndiceParametro)
                                                            IndiceParametro += 1
                                                            SIDCorrenteGruppoSupporto = .GetGuid(IndiceParametro)
                                                            IndiceParametro += 1
                                                            Try
                                                                ' GetValue returns DBNull for a null column.
                                                                ' Assigning that to a Byte() throws, so an
                                                                ' unassigned ticket leaves
                                                                ' CorrenteSIDOperatoreAssegnato as Nothing.
                                                                CorrenteSIDOperatoreAssegnato = .GetValue(IndiceParametro)
                                                            Catch Ex As Exception
                                                                CorrenteSIDOperatoreAssegnato = Nothing
                                                            End Try
                                                            IndiceParametro += 1
                                                            ' The three progressives are read with GetInt32 and
                                                            ' no Try, so each must be non-null on the ticket row
                                                            ' or the call ends with -1.
                                                            CorrenteProgressivoModifica = .GetInt32(IndiceParametro)
                                                            IndiceParametro += 1
                                                            CorrenteProgressivoLogStatoEAssegnazioni = .GetInt32(IndiceParametro)
                                                            IndiceParametro += 1
                                                            CorrenteProgressivoLavorazione = .GetInt32(IndiceParametro)
                                                            IndiceParametro += 1
                                                            Try
                                                                ' A null first-work operator makes this assignment
                                                                ' throw. The value from StringToBinary("0x") is then
                                                                ' used as the old value for the field-change log.
                                                                CorrenteSIDOperatorePrimaLavorazione = .GetValue(IndiceParametro)
                                                            Catch Ex As Exception
                                                                CorrenteSIDOperatorePrimaLavorazione = Funzioni_di_conversione.StringToBinary("0x")
                                                            End Try
                                                            IndiceParametro += 1
                                                            Try
                                                                ' suser_sname returns null for a SID it cannot
                                                                ' resolve, and a placeholder name is used in that
                                                                ' case.
                                                                NomeOperatorePrimaLavorazione = .GetString(IndiceParametro).Trim
                                                            Catch Ex As Exception
                                                                NomeOperatorePrimaLavorazione = "---\---"
                                                            End Try
                                                            IndiceParametro += 1
                                                            Try
                                                                ' Null dates become DATA_DUMMY here, and every later
                                                                ' test for an unset date compares with DATA_DUMMY.
                                                                CorrenteDataPrimaLavorazione = .GetDateTime(IndiceParametro)
                                                            Catch Ex As Exception
                                                                CorrenteDataPrimaLavorazione = DATA_DUMMY
                                                            End Try
                                                            IndiceParametro += 1
                                                            Try
                                                                CorrenteDataLavorazioneCorrente = .GetDateTime(IndiceParametro)
                                                            Catch Ex As Exception
                                                                CorrenteDataLavorazioneCorrente = DATA_DUMMY
                                                            End Try
                                                            IndiceParametro += 1
                                                            ' Supplier and contract are read without a Try. A
                                                            ' null in either column throws, ends in the outer
                                                            ' handler and returns -1. A ticket without a
                                                            ' supplier must carry GUID_NULLO rather than null.
                                                            SIDCorrenteFornitoreSupporto = .GetGuid(IndiceParametro)
                                                            IndiceParametro += 1
                                                            SIDCorrenteContratto = .GetGuid(IndiceParametro)
                                                            IndiceParametro += 1
                                                            Try
                                                                ' A ticket without a suspension keeps GUID_NULLO.
                                                                SIDSospensione = .GetGuid(IndiceParametro)
                                                            Catch Ex As Exception
                                                                SIDSospensione = GUID_NULLO
                                                            End Try
                                                            IndiceParametro += 1
                                                            ' GetByte requires FNTicketStatus to return tinyint.
                                                            ' Any other type throws and ends with -1 from the
                                                            ' outer handler.
                                                            StatoChiamata = CType(.GetByte(IndiceParametro), StatusChiamata)
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' verifico che select dello storico abbia successo
                                                    If SIDOrganizzazioneChiamata = SIDOrganizzazione Then
                                                        ' DataChiamata holds the ticket's DataModifica. The
                                                        ' operation is refused with -127 unless that last
                                                        ' change is strictly earlier than now.
                                                        If DataChiamata < TimeStampOperazione Then
                                                            ' Only the six open-and-assigned statuses, with or
                                                            ' without approval and with or without work in
                                                            ' progress, may be started or stopped. Any other
                                                            ' status ends with -363.
                                                            If StatoChiamata = StatusChiamata.APERTA_ASSEGNATA Or StatoChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or StatoChiamata = StatusChiamata.APERTA_APPROVATA_ASSEGNATA Or StatoChiamata = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE Or StatoChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Or StatoChiamata = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE Then

                                                                ' Starting is allowed only when
                                                                ' DataLavorazioneCorrente is null (read as
                                                                ' DATA_DUMMY), and stopping only when it holds a
                                                                ' date. Starting twice or stopping twice ends with
                                                                ' -259 or -260. This same field is what the update
                                                                ' below sets on start and clears on stop.
                                                                If (SwAvviaLavorazione = True And CorrenteDataLavorazioneCorrente = DATA_DUMMY) Or (SwAvviaLavorazione = False And CorrenteDataLavorazioneCorrente <> DATA_DUMMY) Then
                                                                    'verifico che l'operatore assegnato appartenga al gruppo supporto assegnato
                                                                    SIDOrganizzazioneChiamata = GUID_NULLO
                                                                    ' Membership query. The three group keys are placed
                                                                    ' in it as quoted GUID literals, and the assigned
                                                                    ' operator's SID as SQL text from BinaryToSQLString.
                                                                    TestoComando = "select SIDOrganizzazione"
                                                                    TestoComando &= " from GruppiSupportoOperatori"
                                                                    TestoComando &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    TestoComando &= "   and SIDTipoGruppoSupporto1 = '" & SIDCorrenteGruppoSupporto1.ToString & "'"
                                                                    TestoComando &= "   and SIDTipoGruppoSupporto2 = '" & SIDCorrenteGruppoSupporto2.ToString & "'"
                                                                    TestoComando &= "   and SIDGruppoSupporto = '" & SIDCorrenteGruppoSupporto.ToString & "'"
                                                                    ' The assigned operator must still be a member of
                                                                    ' the support group the ticket is assigned to,
                                                                    ' matched on all three group keys. Otherwise the
                                                                    ' result is -89.
                                                                    TestoComando &= "   and SIDOperatoreNT = " & Funzioni_di_conversione.BinaryToSQLString(CorrenteSIDOperatoreAssegnato)

                                                                    Cmd = New SqlCommand(TestoComando, Connessione)
                                                                    Cmd.Transaction = Transazione

                                                                    CampoAperto = 7
                                                                    Try
                                                                        ' Step 7 checks the membership. A failure ends with
                                                                        ' -1.
                                                                        Cursore = Cmd.ExecuteReader
                                                                    Catch Ex As Exception
                                                                        EsitoTest = True
                                                                        StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                        Pipeline.Send(StringaErrore.ToString)
                                                                    End Try

                                                                    If Not EsitoTest Then
                                                                        With Cursore
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                ' Only the first row is read, because any matching
                                                                                ' row proves membership.
                                                                                SIDOrganizzazioneChiamata = .GetGuid(0)
                                                                            End If
                                                                            .Close()
                                                                        End With

                                                                        ' verifico che select abbia avuto successo
                                                                        If SIDOrganizzazioneChiamata = SIDOrganizzazione Then
                                                                            ' The supplier lookup runs even for GUID_NULLO. The
                                                                            ' test after it accepts that case whether or not a
                                                                            ' row is found.
                                                                            SIDOrganizzazioneChiamata = GUID_NULLO
                                                                            TestoComando = "select SIDOrganizzazione"
                                                                            TestoComando &= " from Fornitori"
                                                                            TestoComando &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                            TestoComando &= "   and SIDFornitore = '" & SIDCorrenteFornitoreSupporto.ToString & "'"

                                                                            Cmd = New SqlCommand(TestoComando, Connessione)
                                                                            Cmd.Transaction = Transazione

                                                                            CampoAperto = 8
                                                                            Try
                                                                                ' Step 8 looks up the supplier. A failure ends with
                                                                                ' -1.
                                                                                Cursore = Cmd.ExecuteReader
                                                                            Catch Ex As Exception
                                                                                EsitoTest = True
                                                                                StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                Pipeline.Send(StringaErrore.ToString)
                                                                            End Try

                                                                            If Not EsitoTest Then
                                                                                With Cursore
                                                                                    If .HasRows Then
                                                                                        .Read()
                                                                                        SIDOrganizzazioneChiamata = .GetGuid(0)
                                                                                    End If
                                                                                    .Close()
                                                                                End With

                                                                                ' The supplier must exist in Fornitori unless the
                                                                                ' ticket has no supplier (GUID_NULLO). A missing
                                                                                ' supplier ends with -339.
                                                                                If SIDOrganizzazioneChiamata = SIDOrganizzazione Or SIDCorrenteFornitoreSupporto = GUID_NULLO Then
                                                                                    ' acquisisco se il contratto consente che una chiamata stia in lavorazione da piu operatori
                                                                                    SIDOrganizzazioneChiamata = GUID_NULLO
                                                                                    ' Reads the contract's multi-operator flag. The key
                                                                                    ' is the ticket's contract, and the lookup runs even
                                                                                    ' when the ticket has no supplier.
                                                                                    TestoComando = "select SIDOrganizzazione, ConsentiLavorazioneChiamateMultipla"
                                                                                    TestoComando &= " from Contratti"
                                                                                    TestoComando &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                    TestoComando &= "   and SIDContratto = '" & SIDCorrenteContratto.ToString & "'"

                                                                                    Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                    Cmd.Transaction = Transazione

                                                                                    CampoAperto = 9
                                                                                    Try
                                                                                        ' Step 9 reads the contract. A failure ends with -1.
                                                                                        Cursore = Cmd.ExecuteReader
                                                                                    Catch Ex As Exception
                                                                                        EsitoTest = True
                                                                                        StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                        Pipeline.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If Not EsitoTest Then
                                                                                        With Cursore
                                                                                            If .HasRows Then
                                                                                                .Read()
                                                                                                IndiceParametro = 0
                                                                                                SIDOrganizzazioneChiamata = .GetGuid(IndiceParametro)
                                                                                                IndiceParametro += 1
                                                                                                ' GetBoolean throws on a null flag, and that ends in
                                                                                                ' the outer handler with -1.
                                                                                                SwConsentiLavorazioneChiamateMultiplaContratto = .GetBoolean(IndiceParametro)
                                                                                            End If
                                                                                            .Close()
                                                                                        End With

                                                                                        'raggiungibilita contratto
                                                                                        If SIDOrganizzazioneChiamata = SIDOrganizzazione Or SIDCorrenteFornitoreSupporto = GUID_NULLO Then

                                                                                            If Not SwEsisteAssegnazioneOperatori Or (SwEsisteAssegnazioneOperatori And Funzioni_di_conversione.BinaryToString(CorrenteSIDOperatoreAssegnato) = Funzioni_di_conversione.BinaryToString(CorrenteSIDOperatore)) Then
                                                                                                ' The organization's TicketServerLavorazione, held
                                                                                                ' in SIDApplicazione, must equal this server's name.
                                                                                                ' Unlike the HomeServer test, an empty value is not
                                                                                                ' accepted, so a mismatch ends with -302.
                                                                                                If SIDApplicazione.Trim.ToUpper = CorrenteNomeMacchina.Trim.ToUpper Then

                                                                                                    ' Multi-operator work comes from the contract when
                                                                                                    ' the ticket has a supplier, and from the
                                                                                                    ' organization flag when it has none.
                                                                                                    If SIDCorrenteFornitoreSupporto <> GUID_NULLO And SwConsentiLavorazioneChiamateMultiplaContratto Then
                                                                                                        SwConsentiLavorazioneChiamateMultipla = True
                                                                                                    ElseIf SIDCorrenteFornitoreSupporto = GUID_NULLO And SwConsentiLavorazioneChiamateMultiplaTicket Then
                                                                                                        SwConsentiLavorazioneChiamateMultipla = True
                                                                                                    Else
                                                                                                        SwConsentiLavorazioneChiamateMultipla = False
                                                                                                    End If

                                                                                                    ' Reset so that a stop, or a start where
                                                                                                    ' multi-operator work is allowed, goes straight to
                                                                                                    ' the update without calling the helper.
                                                                                                    RitornoElaborazione = 2
                                                                                                    ' The helper runs only on a start when the ticket
                                                                                                    ' may be worked by one operator at a time. It
                                                                                                    ' receives the same connection, transaction and
                                                                                                    ' timestamp, this ticket's keys, the logging flag,
                                                                                                    ' and the assigned operator's SID (not the caller's)
                                                                                                    ' as SQL text. A result other than 2 rolls
                                                                                                    ' everything back and becomes Ritorno.
                                                                                                    If SwAvviaLavorazione = True And Not SwConsentiLavorazioneChiamateMultipla Then
                                                                                                        ' Cleared so that StringaErrore holds only what the
                                                                                                        ' helper reports.
                                                                                                        StringaErrore = ""
                                                                                                        RitornoElaborazione = Tran_TutteLeMieChiamateInLavorazioneArrestaLavorazione( _
                                                                                                                                    Connessione, _
                                                                                                                                    Transazione, _
                                                                                                                                    SIDOrganizzazione, _
                                                                                                                                    SwAbilitaGestoreStandard, _
                                                                                                                                    TimeStampOperazione, _
                                                                                                                                    Funzioni_di_conversione.BinaryToSQLString(CorrenteSIDOperatoreAssegnato), _
                                                                                                                                    SIDTipoChiamata, _
                                                                                                                                    AnnoRiferimento, _
                                                                                                                                    NumeroChiamata, _
                                                                                                                                    StringaErrore _
                                                                                                                                )
                                                                                                    End If

                                                                                                    ' The ticket update and everything after it run only
                                                                                                    ' when the helper was not needed or returned 2.
                                                                                                    If RitornoElaborazione = 2 Then
                                                                                                        If SwAvviaLavorazione = True Then
                                                                                                            ' ProgressivoLavorazione grows only on start, and
                                                                                                            ' stop reuses the current value to close the period
                                                                                                            ' it opened. For example, with a last progressive of
                                                                                                            ' 3, start writes period 4 and sets the ticket to 4,
                                                                                                            ' and the following stop closes period 4. A stop
                                                                                                            ' with no start before it therefore touches the
                                                                                                            ' period that has the last progressive.
                                                                                                            CorrenteProgressivoLavorazione = CorrenteProgressivoLavorazione + 1
                                                                                                        End If
                                                                                                        ' The modification progressive is advanced only with
                                                                                                        ' logging on, because it numbers the log rows that
                                                                                                        ' only that mode writes. For example, a ticket at 7
                                                                                                        ' moves to 8, and the header row and each
                                                                                                        ' field-change row of this call carry 8.
                                                                                                        If SwAbilitaGestoreStandard Then
                                                                                                            CorrenteProgressivoModifica = CorrenteProgressivoModifica + 1
                                                                                                        End If

                                                                                                        ' The update is keyed on the four ticket columns
                                                                                                        ' alone. The earlier select already required the
                                                                                                        ' ticket to be assigned and not closed.
                                                                                                        TestoComando = "update StoricoChiamate"
                                                                                                        ' DataModifica becomes the timestamp. A later call
                                                                                                        ' whose own timestamp is not after this value is
                                                                                                        ' refused with -127 by the check above.
                                                                                                        TestoComando &= " set DataModifica = " & Funzioni_di_conversione.TimeToSQLString(TimeStampOperazione) & ","
                                                                                                        ' The modifier recorded is the caller, who may be
                                                                                                        ' someone other than the assigned operator.
                                                                                                        TestoComando &= "   SIDOperatoreModifica = " & Funzioni_di_conversione.BinaryToSQLString(CorrenteSIDOperatore) & ","
                                                                                                        ' The first-work date and operator are written only
                                                                                                        ' while the field is still null. Later starts never
                                                                                                        ' overwrite who worked the ticket first or when.
                                                                                                        If CorrenteDataPrimaLavorazione = DATA_DUMMY Then
                                                                                                            TestoComando &= "   DataPrimaLavorazione = " & Funzioni_di_conversione.TimeToSQLString(TimeStampOperazione) & ","
                                                                                                            TestoComando &= "   SIDOperatorePrimaLavorazione = " & Funzioni_di_conversione.BinaryToSQLString(CorrenteSIDOperatore) & ","
                                                                                                        End If
                                                                                                        If SwAvviaLavorazione = True Then
                                                                                                            TestoComando &= "   DataLavorazioneCorrente = " & Funzioni_di_conversione.TimeToSQLString(TimeStampOperazione) & ","
                                                                                                        Else
                                                                                                            ' Clearing the date on stop is what makes the next
                                                                                                            ' call see the ticket as not in work, so a second
                                                                                                            ' stop is refused and a new start is accepted.
                                                                                                            TestoComando &= "   DataLavorazioneCorrente = null,"
                                                                                                        End If
                                                                                                        ' On stop this writes back the unchanged
                                                                                                        ' progressive, so the ticket keeps pointing at the
                                                                                                        ' period just closed.
                                                                                                        TestoComando &= "   UltimoProgressivoLavorazione = " & CorrenteProgressivoLavorazione & ","
                                                                                                        ' Written in every case. With logging off it is the
                                                                                                        ' unchanged value read earlier.
                                                                                                        TestoComando &= "   UltimoProgressivoModifica = " & CorrenteProgressivoModifica.ToString
                                                                                                        TestoComando &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                        TestoComando &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                        TestoComando &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                        TestoComando &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                        Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                                        Cmd.Transaction = Transazione

                                                                                                        CampoAperto = 10
                                                                                                        Try
                                                                                                            ' Step 10 updates the ticket. A failure ends with
                                                                                                            ' -1.
                                                                                                            Cmd.ExecuteNonQuery()
                                                                                                        Catch Ex As Exception
                                                                                                            EsitoTest = True
                                                                                                            StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                                            Pipeline.Send(StringaErrore.ToString)
                                                                                                        End Try
                                                                                                        If Not EsitoTest Then

                                                                                                            'Periodo lavorativo
                                                                                                            If SwAvviaLavorazione = True Then
                                                                                                                ' On start, a new period row opens with only its
                                                                                                                ' start date and operator. DataFineLavorazione is
                                                                                                                ' left for the matching stop to fill.
                                                                                                                TestoComando = "insert into StoricoChiamatePeriodiLavorazione"
                                                                                                                ' The new period takes the progressive just
                                                                                                                ' incremented, so period numbers for a ticket run 1,
                                                                                                                ' 2, 3 in start order.
                                                                                                                TestoComando &= " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, " & " ProgressivoLavorazione,"
                                                                                                                TestoComando &= " DataInizioLavorazione, SIDOperatoreLavorazione)"
                                                                                                                TestoComando &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                TestoComando &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                TestoComando &= AnnoRiferimento.ToString & ","
                                                                                                                TestoComando &= NumeroChiamata.ToString & ","
                                                                                                                TestoComando &= CorrenteProgressivoLavorazione & ","
                                                                                                                TestoComando &= Funzioni_di_conversione.TimeToSQLString(TimeStampOperazione) & ","
                                                                                                                TestoComando &= Funzioni_di_conversione.BinaryToSQLString(CorrenteSIDOperatore) & ")"
                                                                                                            Else
                                                                                                                ' The stop closes the period with the ticket's
                                                                                                                ' current progressive. If no such period row exists,
                                                                                                                ' the update affects no rows and raises no error.
                                                                                                                TestoComando = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                ' The end date is the same timestamp the ticket
                                                                                                                ' update used, so the period end and the ticket's
                                                                                                                ' DataModifica are identical.
                                                                                                                TestoComando &= " set DataFineLavorazione = " & Funzioni_di_conversione.TimeToSQLString(TimeStampOperazione)
                                                                                                                TestoComando &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                TestoComando &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                TestoComando &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                TestoComando &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                TestoComando &= "   and ProgressivoLavorazione = " & CorrenteProgressivoLavorazione
                                                                                                            End If

                                                                                                            Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                                            Cmd.Transaction = Transazione

                                                                                                            CampoAperto = 11
                                                                                                            Try
                                                                                                                ' Step 11 runs either the period insert or the
                                                                                                                ' period update. A failure ends with -1.
                                                                                                                Cmd.ExecuteNonQuery()
                                                                                                            Catch Ex As Exception
                                                                                                                EsitoTest = True
                                                                                                                StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                                                Pipeline.Send(StringaErrore.ToString)
                                                                                                            End Try

                                                                                                            If Not EsitoTest Then
                                                                                                                ' A note that is empty or only whitespace writes no
                                                                                                                ' work-log row. Start and stop go ahead without it.
                                                                                                                If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
                                                                                                                    TestoComando = "insert into StoricoChiamateWorkLog"
                                                                                                                    TestoComando &= " (SIDOrganizzazione,"
                                                                                                                    TestoComando &= " SIDTipoChiamata,"
                                                                                                                    TestoComando &= " AnnoRiferimento,"
                                                                                                                    TestoComando &= " NumeroChiamata,"
                                                                                                                    TestoComando &= " DataCreazione,"
                                                                                                                    ' Each note gets a fresh GUID as its SIDUnico.
                                                                                                                    TestoComando &= " SIDUnico,"
                                                                                                                    TestoComando &= " TestoWorkInfo,"
                                                                                                                    TestoComando &= " SwPublic,"
                                                                                                                    TestoComando &= " SIDOperatoreCreazione)"
                                                                                                                    TestoComando &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                    TestoComando &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                    TestoComando &= AnnoRiferimento.ToString & ","
                                                                                                                    TestoComando &= NumeroChiamata.ToString & ","
                                                                                                                    ' The note uses the operation timestamp as its
                                                                                                                    ' creation date.
                                                                                                                    TestoComando &= Funzioni_di_conversione.TimeToSQLString(TimeStampOperazione) & ","
                                                                                                                    TestoComando &= "'" & Guid.NewGuid.ToString & "',"
                                                                                                                    ' The note text goes in as an nvarchar(max)
                                                                                                                    ' parameter rather than being concatenated, so
                                                                                                                    ' quotes and very long notes become part of the
                                                                                                                    ' value and not of the statement.
                                                                                                                    TestoComando &= "@TestoWorkInfo,"
                                                                                                                    ' SwPublic becomes 0 or 1. A null SwPublic gives
                                                                                                                    ' "Null", which SQL reads as NULL.
                                                                                                                    TestoComando &= SwPublic.ToSqlByte.ToString & ","
                                                                                                                    ' The note author is the caller's SID.
                                                                                                                    TestoComando &= Funzioni_di_conversione.BinaryToSQLString(CorrenteSIDOperatore) & ")"

                                                                                                                    Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                                                    Cmd.Transaction = Transazione
                                                                                                                    ' The IsNull test above guarantees that ToString
                                                                                                                    ' returns the note text here.
                                                                                                                    Cmd.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString

                                                                                                                    CampoAperto = 12
                                                                                                                    Try
                                                                                                                        ' Step 12 inserts the note. A failure ends with -1.
                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                    Catch Ex As Exception
                                                                                                                        EsitoTest = True
                                                                                                                        StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                                                        Pipeline.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                End If

                                                                                                                If Not EsitoTest Then
                                                                                                                    ' With logging off, this whole block is skipped,
                                                                                                                    ' including the TicketServerModifica check.
                                                                                                                    If SwAbilitaGestoreStandard Then
                                                                                                                        ' With logging on, TicketServerModifica must equal
                                                                                                                        ' this server's name. Otherwise nothing is committed
                                                                                                                        ' and the result is -94.
                                                                                                                        If OrganizzazioneHomeServer.Trim.ToUpper = CorrenteNomeMacchina.Trim.ToUpper Then
                                                                                                                            ' The status is read again after the ticket update,
                                                                                                                            ' inside the same transaction. This shows whether
                                                                                                                            ' starting or stopping moved the status computed by
                                                                                                                            ' FNTicketStatus.
                                                                                                                            StatoChiamataAttuale = Tran_LeggiStatoChiamata( _
                                                                                                                                                        Connessione, Transazione, SIDOrganizzazione, _
                                                                                                                                                        SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)

                                                                                                                            ' Status logging happens only when the ticket update
                                                                                                                            ' changed the status computed by FNTicketStatus. For
                                                                                                                            ' example, a ticket at log progressive 5 gets 6 on
                                                                                                                            ' its row and a new log row numbered 6. If the
                                                                                                                            ' status did not move, neither of these is written.
                                                                                                                            If StatoChiamata <> StatoChiamataAttuale Then
                                                                                                                                TestoComando = "update StoricoChiamate"
                                                                                                                                TestoComando &= " set UltimoProgressivoLogStatoEAssegnazioni = " & (CorrenteProgressivoLogStatoEAssegnazioni + 1).ToString
                                                                                                                                TestoComando &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                TestoComando &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                TestoComando &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                TestoComando &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                                                                Cmd.Transaction = Transazione

                                                                                                                                CampoAperto = 13
                                                                                                                                Try
                                                                                                                                    ' Step 13 advances the status log progressive on the
                                                                                                                                    ' ticket.
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch Ex As Exception
                                                                                                                                    EsitoTest = True
                                                                                                                                    StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                                                                    Pipeline.Send(StringaErrore.ToString)
                                                                                                                                End Try

                                                                                                                                If Not EsitoTest Then
                                                                                                                                    'Inserisco una nuova riga nel log dello stato
                                                                                                                                    TestoComando = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                    TestoComando &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                    TestoComando &= "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                                                    TestoComando &= "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                    TestoComando &= "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                    TestoComando &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                    TestoComando &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                    TestoComando &= AnnoRiferimento.ToString & ","
                                                                                                                                    TestoComando &= NumeroChiamata.ToString & ","
                                                                                                                                    ' The same number that was just written to the
                                                                                                                                    ' ticket row.
                                                                                                                                    TestoComando &= (CorrenteProgressivoLogStatoEAssegnazioni + 1).ToString & ","
                                                                                                                                    ' The status is computed again by SQL at insert
                                                                                                                                    ' time. In this transaction it is the same value as
                                                                                                                                    ' StatoChiamataAttuale.
                                                                                                                                    TestoComando &= "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                    TestoComando &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                    TestoComando &= AnnoRiferimento.ToString & ","
                                                                                                                                    TestoComando &= NumeroChiamata.ToString & "),"
                                                                                                                                    TestoComando &= "'" & SIDCorrenteGruppoSupporto1.ToString & "',"
                                                                                                                                    TestoComando &= "'" & SIDCorrenteGruppoSupporto2.ToString & "',"
                                                                                                                                    TestoComando &= "'" & SIDCorrenteGruppoSupporto.ToString & "',"
                                                                                                                                    ' The logged assignment is the group and operator
                                                                                                                                    ' read at the start, since this procedure does not
                                                                                                                                    ' change the assignment.
                                                                                                                                    TestoComando &= Funzioni_di_conversione.BinaryToSQLString(CorrenteSIDOperatoreAssegnato) & ","
                                                                                                                                    TestoComando &= Funzioni_di_conversione.TimeToSQLString(TimeStampOperazione) & ","
                                                                                                                                    TestoComando &= Funzioni_di_conversione.BinaryToSQLString(CorrenteSIDOperatore) & ")"

                                                                                                                                    Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                                                                    Cmd.Transaction = Transazione

                                                                                                                                    CampoAperto = 14
                                                                                                                                    Try
                                                                                                                                        ' Step 14. Each failure inside this logging block
                                                                                                                                        ' sets Ritorno to -1 itself, because the rollback
                                                                                                                                        ' reached afterwards sets no code of its own.
                                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                                    Catch Ex As Exception
                                                                                                                                        EsitoTest = True
                                                                                                                                        Ritorno = -1
                                                                                                                                        StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                                                                        Pipeline.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                Else
                                                                                                                                    ' Reached when step 13 failed. The code is set here
                                                                                                                                    ' for the same reason as inside the catch blocks.
                                                                                                                                    Ritorno = -1
                                                                                                                                End If
                                                                                                                            End If

                                                                                                                            If Not EsitoTest Then
                                                                                                                                'Inserisco un log delle modifiche
                                                                                                                                TestoComando = "insert into StoricoChiamateLogModifiche"
                                                                                                                                ' Header row of the modification log, numbered with
                                                                                                                                ' the advanced progressive. The field-change rows
                                                                                                                                ' below reuse the same number, so they share it with
                                                                                                                                ' this header.
                                                                                                                                TestoComando &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                TestoComando &= "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                TestoComando &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                TestoComando &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                TestoComando &= AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                                TestoComando &= CorrenteProgressivoModifica & ","
                                                                                                                                TestoComando &= Funzioni_di_conversione.TimeToSQLString(TimeStampOperazione) & ","
                                                                                                                                TestoComando &= Funzioni_di_conversione.BinaryToSQLString(CorrenteSIDOperatore) & ")"

                                                                                                                                Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                                                                Cmd.Transaction = Transazione

                                                                                                                                CampoAperto = 15
                                                                                                                                Try
                                                                                                                                    ' Step 15 runs whether or not the status changed.
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch Ex As Exception
                                                                                                                                    EsitoTest = True
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                                                                    Pipeline.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If
                                                                                                                            If Not EsitoTest Then
                                                                                                                                If StatoChiamata <> StatoChiamataAttuale Then
                                                                                                                                    ' StringaModificaChiamataTesto returns a statement
                                                                                                                                    ' that records the status change with old and new
                                                                                                                                    ' values as numeric text. CByte(...).ToString turns
                                                                                                                                    ' each enum value into its number.
                                                                                                                                    TestoComando = FunzioniLogModifiche.StringaModificaChiamataTesto( _
                                                                                                                                                        SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, _
                                                                                                                                                        NumeroChiamata, CorrenteProgressivoModifica, CodiceCampoModificatoInChiamata.CampoStatusChiamata, _
                                                                                                                                                        CByte(StatoChiamata).ToString, CByte(StatoChiamataAttuale).ToString _
                                                                                                                                                    )
                                                                                                                                    Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                                                                    Cmd.Transaction = Transazione

                                                                                                                                    CampoAperto = 16
                                                                                                                                    Try
                                                                                                                                        ' Step 16 writes the status field-change row.
                                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                                    Catch Ex As Exception
                                                                                                                                        EsitoTest = True
                                                                                                                                        Ritorno = -1
                                                                                                                                        StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                                                                        Pipeline.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                End If
                                                                                                                            End If
                                                                                                                            If Not EsitoTest Then
                                                                                                                                If CorrenteDataPrimaLavorazione = DATA_DUMMY Then
                                                                                                                                    ' Only on the first start, the first-work date is
                                                                                                                                    ' logged as changing from DATA_DUMMY to the
                                                                                                                                    ' timestamp.
                                                                                                                                    TestoComando = FunzioniLogModifiche.StringaModificaChiamataData( _
                                                                                                                                                        SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, _
                                                                                                                                                        NumeroChiamata, CorrenteProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataPrimaLavorazione, _
                                                                                                                                                        DATA_DUMMY, TimeStampOperazione _
                                                                                                                                                    )
                                                                                                                                    Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                                                                    Cmd.Transaction = Transazione

                                                                                                                                    CampoAperto = 17
                                                                                                                                    Try
                                                                                                                                        ' Step 17 writes the first-work date change.
                                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                                    Catch Ex As Exception
                                                                                                                                        EsitoTest = True
                                                                                                                                        Ritorno = -1
                                                                                                                                        StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                                                                        Pipeline.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                End If
                                                                                                                            End If
                                                                                                                            If Not EsitoTest Then
                                                                                                                                If CorrenteDataPrimaLavorazione = DATA_DUMMY Then
                                                                                                                                    ' Logged together with the first-work date. The old
                                                                                                                                    ' operator comes from the ticket, and the new one is
                                                                                                                                    ' the caller.
                                                                                                                                    TestoComando = FunzioniLogModifiche.StringaModificaChiamataSID( _
                                                                                                                                                        SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, _
                                                                                                                                                        NumeroChiamata, CorrenteProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatorePrimaLavorazione, _
                                                                                                                                                        CorrenteSIDOperatorePrimaLavorazione, CorrenteSIDOperatore)
                                                                                                                                    Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                                                                    Cmd.Transaction = Transazione

                                                                                                                                    CampoAperto = 18
                                                                                                                                    Try
                                                                                                                                        ' Step 18 writes the first-work operator change.
                                                                                                                                        Cmd.ExecuteNonQuery()
                                                                                                                                    Catch Ex As Exception
                                                                                                                                        EsitoTest = True
                                                                                                                                        Ritorno = -1
                                                                                                                                        StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                                                                        Pipeline.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                End If
                                                                                                                            End If
                                                                                                                            If Not EsitoTest Then
                                                                                                                                ' On start the current-work date is logged as going
                                                                                                                                ' from DATA_DUMMY to now. On stop it is logged as
                                                                                                                                ' going from now to DATA_DUMMY.
                                                                                                                                If SwAvviaLavorazione = True Then
                                                                                                                                    TestoComando = FunzioniLogModifiche.StringaModificaChiamataData( _
                                                                                                                                                        SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                                                                                        CorrenteProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, _
                                                                                                                                                        DATA_DUMMY, TimeStampOperazione _
                                                                                                                                                    )
                                                                                                                                Else
                                                                                                                                    TestoComando = FunzioniLogModifiche.StringaModificaChiamataData( _
                                                                                                                                                        SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, _
                                                                                                                                                        NumeroChiamata, CorrenteProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, _
                                                                                                                                                        CorrenteDataLavorazioneCorrente, DATA_DUMMY _
                                                                                                                                                    )
                                                                                                                                End If
                                                                                                                                Cmd = New SqlCommand(TestoComando, Connessione)
                                                                                                                                Cmd.Transaction = Transazione

                                                                                                                                CampoAperto = 19
                                                                                                                                Try
                                                                                                                                    ' Step 19 is the last write before the mail.
                                                                                                                                    Cmd.ExecuteNonQuery()
                                                                                                                                Catch Ex As Exception
                                                                                                                                    EsitoTest = True
                                                                                                                                    Ritorno = -1
                                                                                                                                    StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
                                                                                                                                    Pipeline.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' A TicketServerModifica mismatch is caught only
                                                                                                                            ' here, after the ticket, period and note writes,
                                                                                                                            ' and the rollback then undoes them all.
                                                                                                                            EsitoTest = True
                                                                                                                            Ritorno = -94
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    If Not EsitoTest Then
                                                                                                                        ' The mail object gets the same connection and open
                                                                                                                        ' transaction, so it reads the rows written above
                                                                                                                        ' before they are committed. Anything it writes is
                                                                                                                        ' committed or rolled back together with them.
                                                                                                                        ObjMail = New OggettoMail(Connessione, Transazione, SIDOrganizzazione)

                                                                                                                        ' Start and stop call different mail methods. Both
                                                                                                                        ' receive StatoChiamata, the status read before the
                                                                                                                        ' update, together with the note and its visibility
                                                                                                                        ' flag.
                                                                                                                        If SwAvviaLavorazione = True Then
                                                                                                                            If ObjMail.InviaMessaggi_TicketAvviaLavorazione(SIDTipoChiamata, AnnoRiferimento, _
                                                                                                                                            NumeroChiamata, StatoChiamata, TestoWorkinfo, SwPublic) = True Then
                                                                                                                                ' Both 2 and 20 lead to the commit. The mail result
                                                                                                                                ' changes only the code returned.
                                                                                                                                Ritorno = 2
                                                                                                                            Else
                                                                                                                                Ritorno = 20
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' For example, work started at 09:15:00 and stopped
                                                                                                                            ' at 10:45:30 gives 1:30:30. The current-work date
                                                                                                                            ' holds a real value here, because the start/stop
                                                                                                                            ' test refuses a stop while it is DATA_DUMMY.
                                                                                                                            DurataLavorazione = TimeStampOperazione.Subtract(CorrenteDataLavorazioneCorrente)
                                                                                                                            If ObjMail.InviaMessaggi_TicketArrestaLavorazione(SIDTipoChiamata, AnnoRiferimento, _
                                                                                                                                            NumeroChiamata, StatoChiamata, DurataLavorazione, TestoWorkinfo, SwPublic) = True Then
                                                                                                                                Ritorno = 2
                                                                                                                            Else
                                                                                                                                Ritorno = 20
                                                                                                                            End If
                                                                                                                        End If
                                                                                                                        'effettuo la commit
                                                                                                                        Transazione.Commit()
                                                                                                                    Else
                                                                                                                        'rollback della transazione
                                                                                                                        Transazione.Rollback()
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' Reached when the work note insert (CampoAperto 12)
                                                                                                                    ' failed.
                                                                                                                    Transazione.Rollback()
                                                                                                                    Ritorno = -1
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' Reached when the period insert or update
                                                                                                                ' (CampoAperto 11) failed.
                                                                                                                Transazione.Rollback()
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' Reached when the ticket update (CampoAperto 10)
                                                                                                            ' failed.
                                                                                                            Transazione.Rollback()
                                                                                                            Ritorno = -1
                                                                                                        End If
                                                                                                    Else
                                                                                                        ' The code comes from the helper that stops the
                                                                                                        ' operator's other tickets.
                                                                                                        Transazione.Rollback()
                                                                                                        Ritorno = RitornoElaborazione
                                                                                                    End If
                                                                                                Else
                                                                                                    Transazione.Rollback()
                                                                                                    ' TicketServerLavorazione did not match this
                                                                                                    ' server's name.
                                                                                                    Ritorno = -302
                                                                                                End If
                                                                                            Else
                                                                                                Transazione.Rollback()
                                                                                                Ritorno = -88
                                                                                            End If
                                                                                        Else
                                                                                            Transazione.Rollback()
                                                                                            ' The ticket has a supplier, but its contract row
                                                                                            ' was not found.
                                                                                            Ritorno = -48
                                                                                        End If
                                                                                    Else
                                                                                        Transazione.Rollback()
                                                                                        ' The contract query (CampoAperto 9) failed.
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    Transazione.Rollback()
                                                                                    Ritorno = -339
                                                                                End If
                                                                            Else
                                                                                Transazione.Rollback()
                                                                                ' The supplier query (CampoAperto 8) failed.
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            Transazione.Rollback()
                                                                            Ritorno = -89
                                                                        End If
                                                                    Else
                                                                        Transazione.Rollback()
                                                                        ' The membership query (CampoAperto 7) failed.
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    ' A start on a ticket already in work gives -259. A
                                                                    ' stop on a ticket not in work gives -260.
                                                                    Transazione.Rollback()
                                                                    If SwAvviaLavorazione = True Then
                                                                        Ritorno = -259
                                                                    Else
                                                                        Ritorno = -260
                                                                    End If
                                                                End If
                                                            Else
                                                                Transazione.Rollback()
                                                                Ritorno = -363
                                                            End If
                                                        Else
                                                            Transazione.Rollback()
                                                            Ritorno = -127
                                                        End If
                                                    Else
                                                        Transazione.Rollback()
                                                        Ritorno = -126
                                                    End If
                                                Else
                                                    Transazione.Rollback()
                                                    ' The ticket query (CampoAperto 6) failed.
                                                    Ritorno = -1
                                                End If
                                            Else
                                                Transazione.Rollback()
                                                Ritorno = -6
                                            End If
                                        Else
                                            Transazione.Rollback()
                                            ' No organization row matched SIDOrganizzazione.
                                            Ritorno = -5
                                        End If
                                    Else
                                        Transazione.Rollback()
                                        ' The organization query (CampoAperto 5) failed.
                                        Ritorno = -1
                                    End If
                                Else
                                    Transazione.Rollback()
                                    ' InAggiornamento was True, or the table was empty.
                                    Ritorno = -4
                                End If
                            Else
                                Transazione.Rollback()
                                ' The Configurazione query (CampoAperto 4) failed.
                                Ritorno = -1
                            End If
                        Else
                            Transazione.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        Transazione.Rollback()
                        ' LX001 raised an error (CampoAperto 3).
                        Ritorno = -1
                    End If
                Else
                    Transazione.Rollback()
                    ' Building the LX001 command (CampoAperto 2) failed.
                    Ritorno = -1
                End If
            Else
                Transazione.Rollback()
                ' The first query (CampoAperto 1) failed.
                Ritorno = -1
            End If

        Catch Ex As Exception
            ' The "0000 - LP:" form marks an exception that escaped the local handlers. An example
            ' is a GetString on a null column, and CampoAperto then tells which query was last
            ' run.
            StringaErrore = "[" & ProceduraCorrente.ToString & " - 0000 - LP: " & Right("0000" & CampoAperto.ToString, 4) & "] - " & Ex.Message
            Pipeline.Send(StringaErrore.ToString)
            ' The reader is closed first, so the rollback does not run while a reader is still
            ' open on the connection.
            If Not Cursore Is Nothing AndAlso Not Cursore.IsClosed Then Cursore.Close()
            ' Transazione is Nothing when the failure happened before BeginTransaction, for
            ' example while opening the connection.
            If Not Transazione Is Nothing Then
                Transazione.Rollback()
            End If
            ' Any exception that reaches this handler ends with -1.
            Ritorno = -1
        Finally
            ' Dispose runs on every path, including the rights-probe exit and every failure.
            ' Connessione is Nothing only when the exit or the failure came before it was created.
            If Not Connessione Is Nothing Then Connessione.Dispose()
        End Try

    End Sub

End Class
