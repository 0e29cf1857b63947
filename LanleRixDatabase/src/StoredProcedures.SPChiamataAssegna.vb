' Implements a SQL CLR stored procedure that assigns one ticket in StoricoChiamate to a support
' group and an operator. It reports the outcome through Ritorno and StringaErrore instead of
' throwing. All reads and writes share one context connection and one local transaction. Each step
' runs only while Sw_Errore is False, so control descends a nest of checks, and the Else branches,
' unwound at the end, roll back and set a distinct code. Ticket values read before the update are
' kept in locals and reused afterwards, both to detect changes and as old values in the change
' logs.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

#Region "Stored procedure SPChiamataAssegna"

    ''' <summary>
    ''' Assigns a ticket to a support group and, optionally, to an operator, with every read and
    ''' write done on the context connection inside one transaction.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataAssegna(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, ByVal SIDTipoGruppoSupporto1 As SqlGuid, ByVal SIDTipoGruppoSupporto2 As SqlGuid, ByVal SIDGruppoSupporto As SqlGuid, ByVal SIDOperatoreAssegnato As SqlBinary, <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, ByVal SwPublic As SqlBoolean)

        'Dichiarazione variabili
        Dim NomeProcedura As TipoProcedura = TipoProcedura.SPChiamataAssegna
        ' A new SqlCommand is created for every step instead of reusing one object. This keeps the
        ' parameters added for LX001 and for the work note from carrying over into a later
        ' statement. Each new command must be given Trn before it runs, and the last one created
        ' is the one whose failure NumeroBlocco describes.
        Dim Cmd As SqlCommand = Nothing
        ' Stays Nothing until it is created just before Open. The Finally disposes it only when it
        ' exists, so the rights probe, which exits before creating it, leaves nothing to clean up.
        Dim Cnn As SqlConnection = Nothing
        ' Has no initial value, so it is Nothing until BeginTransaction returns. The general catch
        ' checks for Nothing before calling Rollback, which matters when Open or BeginTransaction
        ' itself throws. Every exit path that does not go through the general catch ends in a
        ' Commit or a Rollback on it.
        Dim Trn As SqlTransaction
        ' One reader variable serves every query in turn. The context connection allows only one
        ' open reader, so each With block closes it before the next command is created. If an
        ' exception strikes while it is still open, the general catch closes it before rolling
        ' back.
        Dim Rdr As SqlDataReader = Nothing
        ' Taken once from DateTime.Now. The same instant gives the day, month and year values
        ' exchanged with LX001 and is used for the clock check against the ticket's DataModifica.
        ' It is also the value of every date written: the ticket update, the period end, the work
        ' note and all log rows, so they all carry one identical time.
        Dim DataOdierna As Date
        ' Holds the text of each statement in turn. Most statements are built by concatenating
        ' values into the text, with Guid values wrapped in single quotes and numbers left bare,
        ' so the spaces and quotes in each fragment are part of valid SQL. Apart from the LX001
        ' call, the work note is the only value sent as a parameter.
        Dim SqlSelect As String
        ' Column index for the positional reads of the organisation row and the ticket row. It is
        ' set to 0 before the first read of each row and raised by one before each following read,
        ' so it must stay in step with the column list of the SELECT it reads.
        Dim Counter As Integer
        ' Input parameters for LX001. They are written once and never read back. The procedure
        ' reads only the output held in ParametroSoloLettura.
        Dim Parametro1 As SqlParameter
        Dim Parametro2 As SqlParameter
        Dim Parametro3 As SqlParameter
        Dim NomeParametro As String
        ' The single output parameter of LX001. SqlClient fills an output value only when the call
        ' has completed, which is why it is read after ExecuteNonQuery and not before.
        Dim ParametroSoloLettura As SqlParameter
        ' Integer copy of the LX001 output. If LX001 leaves the output NULL, Value is DBNull and
        ' CInt throws. The call then ends in the general catch with -1 instead of the -3 given for
        ' a value that does not match.
        Dim ValoreSoloLettura As Integer
        ' Created only on the success path, after every write and log has succeeded. It is given
        ' the open connection and transaction. The Boolean returned by its sending method chooses
        ' between Ritorno 2 and 20, and an exception from it reaches the general catch, which
        ' rolls back the whole assignment.
        Dim miaMail As OggettoMail
        ' Day and month of DataOdierna after scaling, sent to LX001 as @I_P01 and @I_P02. Both are
        ' computed before any connection exists, so an error in this arithmetic cannot leave a
        ' transaction open.
        Dim wGiornoSul90 As Integer
        Dim wMeseSul90 As Integer
        ' NumeroBlocco starts at 0, so an exception before the first query reports LP: 0000 in the
        ' general catch.
        Dim NumeroBlocco As Short = 0
        ' Local error flag, False at the start. Each catch around a command sets it, and every
        ' following step is wrapped in If Not Sw_Errore. Once it is True, the remaining steps are
        ' skipped and control falls to the Else of the level that failed, where the transaction is
        ' rolled back and, for most steps, Ritorno becomes -1.
        Dim Sw_Errore As Boolean
        ' The default True means an unread configuration is treated as "updating", which matches
        ' the missing-row case at 251.
        Dim Sw_InAggiornamento As Boolean = True
        ' Copied from the organisation's AttivaLogChiamate column. When it is True, the change
        ' counter is raised, the logs must be written on TicketServerModifica, and the state and
        ' change rows are inserted. When it is False, no log is written and the counter is stored
        ' back unchanged.
        Dim Sw_AttivaLogChiamate As Boolean
        ' Server names from the organisation row. Each is trimmed, upper-cased and compared with
        ' @@servername. HomeServer decides whether the call may run here at all, and a blank value
        ' means any server. TicketServerLavorazione decides whether the update may be kept, and
        ' TicketServerModifica decides whether the logs can be written.
        Dim AppoggioHomeServer As String = ""
        Dim AppoggioTicketServerModifica As String = ""
        Dim AppoggioTicketServerLavorazione As String = ""
        ' Filled from @@servername by the first query, trimmed and upper-cased. It is the value
        ' compared with all three server names of the organisation. It stays empty if that query
        ' returns no row.
        Dim AppoggioServerName As String = ""
        ' AtMyGroup is reset at 1108 and then raised by any detected difference. False there means
        ' nothing would change.
        Dim AtMyGroup As Boolean = False
        ' The three counters come from the ticket row. Each new log or period number is derived
        ' from them, never from a new read.
        Dim UltimoProgressivoLogStato As Integer = 0
        Dim UltimoProgressivoLavorazione As Integer = 0
        Dim UltimoProgressivoModifica As Integer = 0

        ' Found marker shared by every existence and membership query. It is reset to GUID_NULLO
        ' before a query and compared with SIDOrganizzazione afterwards. A query that returns no
        ' row leaves the reset value in place, so the comparison fails and the matching refusal
        ' code follows.
        Dim AppoggioSIDOrganizzazione As Guid
        ' The ticket's three problem types, read from the ticket row. They are passed unchanged to
        ' every authorisation function, so whether a group may take the ticket depends on its
        ' problem types as well as on the requested groups.
        Dim AppoggioSIDTipoProblema1 As Guid = GUID_NULLO
        Dim AppoggioSIDTipoProblema2 As Guid = GUID_NULLO
        Dim AppoggioSIDTipoProblema3 As Guid = GUID_NULLO
        ' The ticket's support groups as stored before the update. They are compared with the
        ' requested groups to set AtMyGroup. For every variant except the plain assignment they
        ' replace the requested groups, and they are the old values in the group change rows.
        Dim SIDAppoggioTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDAppoggioTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim SIDAppoggioGruppoSupporto As Guid = GUID_NULLO
        ' Groups returned by the three FNTicketObject functions. They matter only in the fallback
        ' of each authorisation test. There, a level the authorisation function did not allow
        ' still passes if the default authorisation is on and the requested value equals the value
        ' returned here.
        Dim SIDTipoGruppoReale1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoReale2 As Guid = GUID_NULLO
        Dim SIDGruppoReale As Guid = GUID_NULLO
        ' Value of the SIDSospensione column. The procedure refuses with -95 when it equals
        ' GUID_SOSPENSIONE_AMMINISTRATIVA or GUID_SOSPENSIONE_RIAPERTURA_TICKET. Any other value
        ' lets the call continue.
        Dim SIDAppoggioOperatoreSospensione As Guid

        ' The four authorisation flags start False, so an empty result from any authorisation
        ' query counts as "not authorised".
        Dim Sw_AutorizzazionePredefinita As Boolean = False
        Dim Sw_TipoGruppoSupporto1Autorizzato As Boolean = False
        Dim Sw_TipoGruppoSupporto2Autorizzato As Boolean = False
        Dim Sw_GruppoSupportoAutorizzato As Boolean = False

        ' Upper bound 85 gives 86 bytes. These arrays are replaced by the values read from the
        ' database.
        Dim SIDOperatoreDiServizio(85) As Byte
        ' Used only by the assign-to-me branch, which copies the caller's SID through it into
        ' SIDOperatoreAssegnato.
        Dim ZuluSID(85) As Byte
        ' Current assignee from the ticket row, or the StringToBinary("0x") value when the column
        ' is NULL. It is compared with the caller's SID for the hand-over variant, and with the
        ' requested operator for the same-operator refusal and for AtMyGroup. It is also the old
        ' value in the assignee change row.
        Dim AppoggioOperatoreAssegnato As Byte()
        ' Previous assigner from the ticket row. After the update it serves only as the old value
        ' in the assigner change row, whose new value is always the caller.
        Dim SIDAppoggioOperatoreAssegnazione As Byte()
        ' Previous first assigner from the ticket row. It is needed only as the old value of the
        ' first-assigner change row, which is written in the same case as the first-assignment
        ' stamp.
        Dim SIDAppoggioOperatorePrimaAssegnazione As Byte()

        ' DATA_DUMMY is the "no date" marker throughout. A NULL date column is read as DATA_DUMMY
        ' and compared against it later.
        Dim AppoggioDataPrimaAssegnazione As SqlDateTime = DATA_DUMMY
        ' Previous current-assignment date. Any value other than DATA_DUMMY makes AtMyGroup True
        ' by itself. It is logged as the old value when it differs from DataOdierna and is passed
        ' to the message sender as the earlier assignment date.
        Dim AppoggioDataAssegnazioneCorrente As SqlDateTime = DATA_DUMMY
        ' Previous work date of the ticket. The open work period is closed, and a change row for
        ' the work date is written, only when this value differs from DATA_DUMMY.
        Dim AppoggioDataLavorazioneCorrente As SqlDateTime = DATA_DUMMY
        ' Previous DataModifica of the ticket. The call is refused with -96 when DataOdierna is
        ' earlier than this value.
        Dim AppoggioDataModifica As SqlDateTime = DATA_DUMMY

        ' Login names resolved through suser_sname in the ticket query. The text "---\---" is
        ' stored when a name cannot be read. NomeOperatoreAssegnazione and NomeOperatoreAssegnato
        ' are the names handed to the message sender.
        Dim NomeOperatorePrimaAssegnazione As String = ""
        Dim NomeOperatoreAssegnato As String = ""
        Dim NomeOperatoreAssegnazione As String = ""
        Dim NomeOperatoreModifica As String = ""

        ' INDEFINITO remains when the ticket row is missing, and that is not one of the open
        ' states tested at 539.
        Dim StatoChiamataImpostata As StatusChiamata = StatusChiamata.INDEFINITO
        ' State of the ticket read again after the update. It is read only when logging is on and
        ' this is the change server. Comparing it with StatoChiamataImpostata decides both the
        ' state log row and the state change row.
        Dim StatoChiamataCambiata As StatusChiamata

        ' The pipe is taken before the Try so the general catch can still report through it.
        Dim Pipe As SqlPipe = SqlContext.Pipe

        ' Everything from here on is guarded by a general catch. An exception not handled by one
        ' of the per-command catches ends there with the reader closed, the transaction rolled
        ' back and Ritorno -1. This includes a NULL read through GetGuid, GetInt32, GetBoolean or
        ' GetDateTime.
        Try

            'Verifico la sussistenza dei diritti
            If SwTestaDirittiEsecuzione = True Then
                ' The rights probe answers before any connection or transaction is opened, so it
                ' has no effect on the database.
                StringaErrore = "" 'SP eseguibile
                ' No other path of this procedure returns 23.
                Ritorno = 23
                ' Leaving here still runs the Finally, which finds Cnn still Nothing and does
                ' nothing.
                Exit Sub
            End If

            'Acquisisco la data ed ora corrente
            DataOdierna = DateTime.Now
            ' DatePart gives the day as 1 to 31 and the month as 1 to 12. Both are scaled before
            ' being sent to LX001.
            wGiornoSul90 = (DatePart(DateInterval.Day, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE1
            wMeseSul90 = (DatePart(DateInterval.Month, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE2

            'Apro la connessione di contesto e la transazione
            Cnn = New SqlConnection("context connection=true")
            ' The context connection runs on the session that called the procedure. If Open
            ' throws, Trn is still Nothing, so the general catch reports the error and sets -1
            ' without attempting a rollback.
            Cnn.Open()
            ' Once a local transaction is open, every SqlCommand on this connection must have
            ' Transaction set to it, or ADO.NET refuses to run it. Each new command below repeats
            ' that assignment.
            Trn = Cnn.BeginTransaction

            'Creo il comando
            SqlSelect = "select @@servername, suser_sid(original_login())"
            ' @@servername is compared later with the organisation's server names.
            ' suser_sid(original_login()) gives the SID of the login that opened the session. That
            ' SID becomes SIDOperatoreDiServizio, the caller recorded as assigner, modifier, first
            ' assigner and work-note creator.
            Cmd = New SqlCommand(SqlSelect, Cnn)
            ' This first command already runs inside the transaction, like every command after it.
            Cmd.Transaction = Trn

            'Definisco il blocco
            NumeroBlocco = 1

            ' Only ExecuteReader is guarded here. Reading the server name happens after the Try
            ' and relies on the general catch, while the SID read has its own fallback.
            Try

                'Eseguo la query
                Rdr = Cmd.ExecuteReader()

            Catch ex As Exception

                ' Setting Sw_Errore makes the If that follows skip the rest of the chain. The Else
                ' that belongs to it rolls back and sets Ritorno.
                Sw_Errore = True
                ' The message is built from the enum name and the block number padded to four
                ' digits. Block 3 gives "[SPChiamataAssegna - 0003] - " followed by the exception
                ' text, and block 12 gives 0012.
                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                ' Pipe.Send passes the text to the calling client as a message. The failure itself
                ' is reported to the caller through Ritorno further out.
                Pipe.Send(StringaErrore.ToString)

            End Try

            ' Outermost level of the nested chain. Each deeper level runs only if the previous
            ' command did not fail, and each level's Else near the end of the method rolls back
            ' and sets its code.
            If Not Sw_Errore Then

                ' A SELECT without FROM always returns one row, so HasRows is only a guard here.
                With Rdr

                    If .HasRows Then
                        'Leggo il risultato
                        .Read()

                        'Assegno il risultato ad AppoggioServerName
                        AppoggioServerName = .GetString(0).Trim.ToUpper

                        'Assegno il SID del login originale
                        Try
                            ' If suser_sid returns NULL, GetValue yields DBNull and the assignment
                            ' throws. The caller SID then falls back to the fixed value below.
                            SIDOperatoreDiServizio = .GetValue(1)
                        Catch ex As Exception
                            ' From here on, this fixed SID is the caller. It is the SID used in
                            ' the membership checks and the one written as assigner, modifier and
                            ' work-note creator.
                            SIDOperatoreDiServizio = StringToBinary("0x010100000000000512000000")
                        End Try

                    End If

                    ' Closing the reader is required before any further command on the context
                    ' connection. Leaving it open would make the next ExecuteReader or
                    ' ExecuteNonQuery fail.
                    .Close()

                End With

                'Definisco il blocco
                NumeroBlocco = 2

                ' Block 2 guards only the creation of the LX001 command. A message tagged 0002
                ' therefore means that nothing beyond the first SELECT had yet run in the
                ' transaction.
                Try

                    'Definizione del comando
                    Cmd = New SqlCommand("LX001", Cnn)
                    ' LX001 is called as a stored procedure with named parameters, so the names
                    ' below must match its declaration.
                    Cmd.CommandType = CommandType.StoredProcedure
                    Cmd.Transaction = Trn

                Catch ex As Exception

                    Sw_Errore = True
                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                    Pipe.Send(StringaErrore.ToString)

                End Try

                ' Reached only when the LX001 command was created. If creating it failed, this
                ' level is skipped and its Else rolls back with -1.
                If Not Sw_Errore Then

                    'Input
                    NomeParametro = "@I_P01"
                    ' Parameters.Add with a name and a SqlDbType creates the parameter and returns
                    ' it, so the value and direction are then set on that same object.
                    Parametro1 = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                    Parametro1.Value = wGiornoSul90
                    Parametro1.Direction = ParameterDirection.Input

                    'Input
                    NomeParametro = "@I_P02"
                    Parametro2 = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                    Parametro2.Value = wMeseSul90
                    Parametro2.Direction = ParameterDirection.Input

                    'Input
                    NomeParametro = "@I_P03"
                    Parametro3 = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ' The enum's numeric value is sent, so LX001 sees which procedure is asking.
                    Parametro3.Value = NomeProcedura
                    Parametro3.Direction = ParameterDirection.Input

                    'Output
                    NomeParametro = "@O_P04"
                    ' Only this output is read back. Its value is compared at 213.
                    ParametroSoloLettura = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ' With Output direction, SqlClient fills Value when ExecuteNonQuery returns,
                    ' so this parameter needs no initial value.
                    ParametroSoloLettura.Direction = ParameterDirection.Output

                    'Definisco il blocco
                    NumeroBlocco = 3

                    ' A failure inside LX001 surfaces here as an exception and ends with -1, not
                    ' with the -3 used when LX001 answers with a value that does not match.
                    Try
                        'Eseguo la query
                        Cmd.ExecuteNonQuery()
                    Catch ex As Exception

                        ' An error raised inside LX001 is reported with the block tag 0003 and the
                        ' server's own message text.
                        Sw_Errore = True
                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                        Pipe.Send(StringaErrore.ToString)

                    End Try

                    ' The conversion of the output sits outside any local Try, so a DBNull output
                    ' goes to the general catch.
                    If Not Sw_Errore Then

                        'Valorizzo i parametri di ritorno
                        ValoreSoloLettura = CInt(ParametroSoloLettura.Value)

                        ' The licence holds only if LX001 returns the current year scaled in the
                        ' same way as the day and month. Any other value, or a NULL output, which
                        ' CInt cannot convert, stops the call.
                        If ValoreSoloLettura = (DatePart(DateInterval.Year, DataOdierna) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                            'Verifico l'aggiornamento di LanleRix
                            SqlSelect = "select InAggiornamento from Configurazione"

                            'Creo il comando
                            Cmd = New SqlCommand(SqlSelect, Cnn)
                            Cmd.Transaction = Trn

                            'Definisco il blocco
                            NumeroBlocco = 4

                            ' An error while reading Configurazione ends with -1. The code -4 is
                            ' kept for a readable flag that says updating, or for a missing row.
                            Try

                                'Eseguo la query
                                Rdr = Cmd.ExecuteReader()

                            Catch ex As Exception

                                Sw_Errore = True
                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                Pipe.Send(StringaErrore.ToString)

                            End Try

                            If Not Sw_Errore Then

                                With Rdr

                                    ' Only the first row is read, so if Configurazione holds
                                    ' several rows, only the first decides. GetBoolean throws on a
                                    ' NULL flag, which ends in the general catch with -1.
                                    If .HasRows Then
                                        'Leggo il risultato
                                        .Read()

                                        'Assegno il risultato alla variabile Sw_InAggiornamento
                                        Sw_InAggiornamento = .GetBoolean(0)

                                    Else

                                        ' A missing Configurazione row counts as "updating", so
                                        ' the call ends with -4 rather than going on without the
                                        ' flag.
                                        Sw_InAggiornamento = True

                                    End If

                                    .Close()

                                End With

                                'Verifico la variabile Sw_InAggiornamento
                                If Not Sw_InAggiornamento Then

                                    'Verifico se LanleRix supporta l'organizzazione
                                    AppoggioSIDOrganizzazione = GUID_NULLO
                                    ' Column order 0 to 4 is read by position at 298 to 306.
                                    SqlSelect = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate, TicketServerLavorazione"
                                    SqlSelect = SqlSelect & " from Organizzazioni"
                                    ' The organisation Guid is put into the text as a quoted
                                    ' literal, and SQL Server converts it for the comparison with
                                    ' the uniqueidentifier column.
                                    SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                    'Creo il comando
                                    Cmd = New SqlCommand(SqlSelect, Cnn)
                                    Cmd.Transaction = Trn

                                    'Definisco il blocco
                                    NumeroBlocco = 5

                                    Try

                                        'Eseguo la query
                                        Rdr = Cmd.ExecuteReader()

                                    Catch ex As Exception

                                        ' An error opening the organisation reader ends with -1,
                                        ' reported as block 0005.
                                        Sw_Errore = True
                                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                        Pipe.Send(StringaErrore.ToString)

                                    End Try

                                    If Not Sw_Errore Then

                                        With Rdr

                                            ' If the organisation is missing, nothing is read, and
                                            ' AppoggioSIDOrganizzazione keeps the GUID_NULLO set
                                            ' before the query. The server and logging values also
                                            ' keep their start values, and the call ends with -5.
                                            If .HasRows Then
                                                'Leggo il risultato
                                                .Read()

                                                'Assegno il risultato alle variabili appoggio
                                                Counter = 0
                                                ' The SIDOrganizzazione column returned by the row
                                                ' proves the organisation exists. Its equality with
                                                ' the parameter, tested after Close, is the
                                                ' existence test.
                                                AppoggioSIDOrganizzazione = .GetGuid(Counter)
                                                Counter = Counter + 1
                                                ' GetString throws on NULL, so a NULL in HomeServer,
                                                ' TicketServerModifica or TicketServerLavorazione
                                                ' ends in the general catch with -1.
                                                AppoggioHomeServer = .GetString(Counter).Trim.ToUpper
                                                Counter = Counter + 1
                                                AppoggioTicketServerModifica = .GetString(Counter).Trim.ToUpper
                                                Counter = Counter + 1
                                                ' This flag decides whether the change counter is
                                                ' raised and whether all the logs from 1279 onward
                                                ' are written.
                                                Sw_AttivaLogChiamate = .GetBoolean(Counter)
                                                Counter = Counter + 1
                                                ' This value is compared at 1196. The period can
                                                ' only be closed on that server.
                                                AppoggioTicketServerLavorazione = .GetString(Counter).Trim.ToUpper

                                            End If

                                            ' Closed before the ticket query is created, because
                                            ' the organisation values have already been copied
                                            ' into locals.
                                            .Close()

                                        End With

                                        'Verifico l'input
                                        If AppoggioSIDOrganizzazione = SIDOrganizzazione Then

                                            'Verifico ora se è il server di appartenenza
                                            If AppoggioHomeServer.Trim.ToUpper = AppoggioServerName.Trim.ToUpper Or AppoggioHomeServer.Trim = "" Then

                                                'Tratto il SIDOperatoreAssegnato
                                                'In base al tipo di procedura
                                                Select Case NomeProcedura

                                                    ' NomeProcedura is assigned once at the top and
                                                    ' never changed, so this Select Case and the later
                                                    ' ones branch on that value. In this branch a NULL
                                                    ' operator parameter becomes the binary returned by
                                                    ' StringToBinary("0x"). Later steps recognise an
                                                    ' assignment to nobody by comparing BinaryToString
                                                    ' of the SID with "00".
                                                    Case TipoProcedura.SPChiamataAssegna

                                                        'Verifico se il SIDOperatoreAssegnato è Nothing
                                                        If SIDOperatoreAssegnato.IsNull Then

                                                            'Imposto il SIDOperatoreAssegnato a nessuno
                                                            SIDOperatoreAssegnato = StringToBinary("0x")

                                                        Else

                                                            'Dalla SP chiamata viene passato il SIDOperatore

                                                        End If

                                                    ' In the in-group variants the operator SID is taken
                                                    ' as passed.
                                                    Case TipoProcedura.SPChiamataAssegnaNelMioGruppo, TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo

                                                    Case TipoProcedura.SPChiamataAssegnaAMe

                                                        ' Assign-to-me ignores the SID passed in and uses
                                                        ' the caller's login SID.
                                                        ZuluSID = SIDOperatoreDiServizio
                                                        SIDOperatoreAssegnato = ZuluSID

                                                End Select

                                                'Leggo i campi attuali della chiamata per capire se si tratta di una variazione
                                                AppoggioSIDOrganizzazione = GUID_NULLO
                                                ' The column order is fixed and read by position
                                                ' through Counter, 0 to 22. Inserting a column means
                                                ' shifting every read that follows it.
                                                SqlSelect = "select SIDOrganizzazione, SIDOperatorePrimaAssegnazione, suser_sname(SIDOperatorePrimaAssegnazione),"
                                                SqlSelect = SqlSelect & "   DataPrimaAssegnazione, DataAssegnazioneCorrente, DataLavorazioneCorrente,"
                                                SqlSelect = SqlSelect & "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                SqlSelect = SqlSelect & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                ' suser_sname returns NULL for a NULL SID or one
                                                ' with no login. The GetString calls below then
                                                ' throw, and their catch blocks store the
                                                ' placeholder "---\---".
                                                SqlSelect = SqlSelect & "   SIDOperatoreAssegnato, suser_sname(SIDOperatoreAssegnato), SIDOperatoreAssegnazione, suser_sname(SIDOperatoreAssegnazione),"
                                                SqlSelect = SqlSelect & "   SIDSospensione, UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoLavorazione,"
                                                SqlSelect = SqlSelect & "   UltimoProgressivoModifica, suser_sname(SIDOperatoreModifica), DataModifica,"
                                                ' FNTicketStatus receives the ticket key as columns
                                                ' of the row being read. The state is therefore
                                                ' computed in the same statement, before anything is
                                                ' changed, and needs no separate round trip.
                                                SqlSelect = SqlSelect & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                SqlSelect = SqlSelect & " from StoricoChiamate"
                                                ' The four key columns select one ticket, and only
                                                ' the first returned row would be read.
                                                SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                SqlSelect = SqlSelect & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                SqlSelect = SqlSelect & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                SqlSelect = SqlSelect & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                'Creo il comando
                                                Cmd = New SqlCommand(SqlSelect, Cnn)
                                                Cmd.Transaction = Trn

                                                'Definisco il blocco
                                                NumeroBlocco = 6

                                                ' Block 6 is also the number the general catch
                                                ' reports if any unguarded read of the ticket row
                                                ' throws, because NumeroBlocco does not change while
                                                ' the row is read.
                                                Try

                                                    'Eseguo la query
                                                    Rdr = Cmd.ExecuteReader()

                                                Catch ex As Exception

                                                    ' An error opening the ticket reader is reported as
                                                    ' block 0006 and then ends with -1 in the matching
                                                    ' Else.
                                                    Sw_Errore = True
                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                    Pipe.Send(StringaErrore.ToString)

                                                End Try

                                                If Not Sw_Errore Then

                                                    With Rdr

                                                        ' A missing ticket leaves every ticket value at its
                                                        ' start value. AppoggioSIDOrganizzazione stays
                                                        ' GUID_NULLO and StatoChiamataImpostata stays
                                                        ' INDEFINITO, so the call ends with -86.
                                                        If .HasRows Then
                                                            'Leggo il risultato
                                                            .Read()

                                                            'Assegno il risultato alle variabili appoggio
                                                            Counter = 0
                                                            ' Counter is reset and then increased before every
                                                            ' read, keeping the read order tied to the SELECT
                                                            ' order at 349.
                                                            AppoggioSIDOrganizzazione = .GetGuid(Counter)

                                                            Counter = Counter + 1
                                                            Try
                                                                ' GetValue returns DBNull for a NULL column, and
                                                                ' assigning DBNull to a Byte() throws. The catch
                                                                ' turns a NULL SID into an empty binary.
                                                                SIDAppoggioOperatorePrimaAssegnazione = .GetValue(Counter)
                                                            Catch ex As Exception
                                                                SIDAppoggioOperatorePrimaAssegnazione = StringToBinary("0x")
                                                            End Try

                                                            Counter = Counter + 1
                                                            Try
                                                                ' A login that suser_sname cannot resolve is not an
                                                                ' error. The placeholder is kept and the procedure
                                                                ' continues.
                                                                NomeOperatorePrimaAssegnazione = .GetString(Counter).Trim
                                                            Catch ex As Exception
                                                                NomeOperatorePrimaAssegnazione = "---\---"
                                                            End Try

                                                            Counter = Counter + 1
                                                            Try
                                                                ' GetDateTime throws on NULL. DATA_DUMMY then stands
                                                                ' for "no date", and the later tests against
                                                                ' DATA_DUMMY rely on this.
                                                                AppoggioDataPrimaAssegnazione = .GetDateTime(Counter)
                                                            Catch ex As Exception
                                                                AppoggioDataPrimaAssegnazione = DATA_DUMMY
                                                            End Try

                                                            Counter = Counter + 1
                                                            Try
                                                                ' As with the other dates, a NULL here becomes
                                                                ' DATA_DUMMY. A ticket never assigned before
                                                                ' therefore reaches the message step with DATA_DUMMY
                                                                ' as its previous assignment date.
                                                                AppoggioDataAssegnazioneCorrente = .GetDateTime(Counter)
                                                            Catch ex As Exception
                                                                AppoggioDataAssegnazioneCorrente = DATA_DUMMY
                                                            End Try

                                                            Counter = Counter + 1
                                                            Try
                                                                ' This date decides two later steps. The period row
                                                                ' is closed, and the work-date change row is
                                                                ' written, only when the date is not DATA_DUMMY.
                                                                AppoggioDataLavorazioneCorrente = .GetDateTime(Counter)
                                                            Catch ex As Exception
                                                                AppoggioDataLavorazioneCorrente = DATA_DUMMY
                                                            End Try

                                                            Counter = Counter + 1
                                                            ' The problem types and groups are read without
                                                            ' their own Try. A NULL in any of them throws to the
                                                            ' general catch and the call ends with -1.
                                                            AppoggioSIDTipoProblema1 = .GetGuid(Counter)

                                                            Counter = Counter + 1
                                                            AppoggioSIDTipoProblema2 = .GetGuid(Counter)

                                                            Counter = Counter + 1
                                                            AppoggioSIDTipoProblema3 = .GetGuid(Counter)

                                                            Counter = Counter + 1
                                                            SIDAppoggioTipoGruppoSupporto1 = .GetGuid(Counter)

                                                            Counter = Counter + 1
                                                            SIDAppoggioTipoGruppoSupporto2 = .GetGuid(Counter)

                                                            Counter = Counter + 1
                                                            ' These are the ticket's current groups before the
                                                            ' change. They are compared at 1111 and written as
                                                            ' old values from 1568 onward.
                                                            SIDAppoggioGruppoSupporto = .GetGuid(Counter)

                                                            Counter = Counter + 1
                                                            Try
                                                                ' This is the current assignee. The -88 and -386
                                                                ' checks and the assignee log all compare against
                                                                ' it.
                                                                AppoggioOperatoreAssegnato = .GetValue(Counter)
                                                            Catch ex As Exception
                                                                AppoggioOperatoreAssegnato = StringToBinary("0x")
                                                            End Try

                                                            Counter = Counter + 1
                                                            Try
                                                                NomeOperatoreAssegnato = .GetString(Counter).Trim
                                                            Catch ex As Exception
                                                                NomeOperatoreAssegnato = "---\---"
                                                            End Try

                                                            Counter = Counter + 1
                                                            Try
                                                                SIDAppoggioOperatoreAssegnazione = .GetValue(Counter)
                                                            Catch ex As Exception
                                                                ' Unlike the other SID columns, a NULL assigner is
                                                                ' stored as Nothing here, not as an empty binary.
                                                                SIDAppoggioOperatoreAssegnazione = Nothing
                                                            End Try

                                                            Counter = Counter + 1
                                                            Try
                                                                ' This assigner name and the assignee name read just
                                                                ' before it are the two names later given to the
                                                                ' message sender. Both describe the ticket before
                                                                ' the change.
                                                                NomeOperatoreAssegnazione = .GetString(Counter).Trim
                                                            Catch ex As Exception
                                                                NomeOperatoreAssegnazione = "---\---"
                                                            End Try

                                                            Counter = Counter + 1
                                                            Try
                                                                ' This reads the SIDSospensione column. A NULL there
                                                                ' becomes GUID_NULLO, which the suspension test at
                                                                ' 620 lets through.
                                                                SIDAppoggioOperatoreSospensione = .GetGuid(Counter)
                                                            Catch ex As Exception
                                                                SIDAppoggioOperatoreSospensione = GUID_NULLO
                                                            End Try

                                                            Counter = Counter + 1
                                                            ' The three counters are read without their own Try,
                                                            ' so a NULL counter ends in the general catch with
                                                            ' -1.
                                                            UltimoProgressivoLogStato = .GetInt32(Counter)

                                                            Counter = Counter + 1
                                                            ' The last work-period number. It is used unchanged
                                                            ' to pick the StoricoChiamatePeriodiLavorazione row
                                                            ' that is closed.
                                                            UltimoProgressivoLavorazione = .GetInt32(Counter)

                                                            Counter = Counter + 1
                                                            ' Raised by one in memory only when call logging is
                                                            ' on, then written back by the ticket update in
                                                            ' every case.
                                                            UltimoProgressivoModifica = .GetInt32(Counter)

                                                            Counter = Counter + 1
                                                            Try
                                                                NomeOperatoreModifica = .GetString(Counter).Trim
                                                            Catch ex As Exception
                                                                NomeOperatoreModifica = "---\---"
                                                            End Try

                                                            Counter = Counter + 1
                                                            ' DataModifica has no fallback either. A NULL here
                                                            ' ends with -1 instead of skipping the clock test at
                                                            ' 617.
                                                            AppoggioDataModifica = .GetDateTime(Counter)

                                                            Counter = Counter + 1
                                                            ' The status comes back as a single byte and is kept
                                                            ' as the state before the change. It is compared at
                                                            ' 1284 with the state read again after the update.
                                                            StatoChiamataImpostata = .GetByte(Counter)

                                                        End If

                                                        ' The ticket reader is closed before the groups may
                                                        ' be overwritten and before the FNTicketObject query
                                                        ' runs on the same connection.
                                                        .Close()

                                                    End With

                                                    ' For the in-group variants and assign-to-me, the
                                                    ' groups passed in are replaced by the ticket's
                                                    ' current groups. Only SPChiamataAssegna can move
                                                    ' the ticket to another group.
                                                    Select Case NomeProcedura

                                                        ' Nothing is copied here. The requested groups are
                                                        ' checked below for existence, authorisation and
                                                        ' membership exactly as they were passed.
                                                        Case TipoProcedura.SPChiamataAssegna

                                                        Case TipoProcedura.SPChiamataAssegnaNelMioGruppo

                                                            ' Copying before the existence and authorisation
                                                            ' queries means those queries, the update and the
                                                            ' logs all see the ticket's own groups for this
                                                            ' variant. The three group tests that set AtMyGroup
                                                            ' then come out equal.
                                                            SIDTipoGruppoSupporto1 = SIDAppoggioTipoGruppoSupporto1
                                                            SIDTipoGruppoSupporto2 = SIDAppoggioTipoGruppoSupporto2
                                                            SIDGruppoSupporto = SIDAppoggioGruppoSupporto

                                                        Case TipoProcedura.SPChiamataAssegnaAMe

                                                            'Devo valorizzare i gruppi di provenienza
                                                            SIDTipoGruppoSupporto1 = SIDAppoggioTipoGruppoSupporto1
                                                            SIDTipoGruppoSupporto2 = SIDAppoggioTipoGruppoSupporto2
                                                            SIDGruppoSupporto = SIDAppoggioGruppoSupporto

                                                        Case TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo

                                                            SIDTipoGruppoSupporto1 = SIDAppoggioTipoGruppoSupporto1
                                                            SIDTipoGruppoSupporto2 = SIDAppoggioTipoGruppoSupporto2
                                                            SIDGruppoSupporto = SIDAppoggioGruppoSupporto

                                                    End Select

                                                    'Verifico l'esistenza della chiamata
                                                    If AppoggioSIDOrganizzazione = SIDOrganizzazione Then

                                                        'Verifico lo stato della chiamata
                                                        If StatoChiamataImpostata = StatusChiamata.APERTA Or _
                                                            StatoChiamataImpostata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Or _
                                                            StatoChiamataImpostata = StatusChiamata.APERTA_APPROVATA Or _
                                                            StatoChiamataImpostata = StatusChiamata.APERTA_ASSEGNATA Or _
                                                            StatoChiamataImpostata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or _
                                                            StatoChiamataImpostata = StatusChiamata.APERTA_APPROVATA_ASSEGNATA Or _
                                                            StatoChiamataImpostata = StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE Or _
                                                            StatoChiamataImpostata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Or _
                                                            StatoChiamataImpostata = StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE Then

                                                            'Leggo i gruppi reali della chiamata
                                                            SqlSelect = "select dbo.FNTicketObjectTipoGruppoSupporto1('" & SIDOrganizzazione.ToString & "', '" & SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & "),"
                                                            ' Each FNTicketObject function takes the same four
                                                            ' ticket key values in the order organisation, call
                                                            ' type, year and number. The statement has no FROM,
                                                            ' so one row with three values comes back.
                                                            SqlSelect = SqlSelect & " dbo.FNTicketObjectTipoGruppoSupporto2('" & SIDOrganizzazione.ToString & "', '" & SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & "),"
                                                            SqlSelect = SqlSelect & " dbo.FNTicketObjectGruppoSupporto('" & SIDOrganizzazione.ToString & "', '" & SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ")"

                                                            'Creo il comando
                                                            Cmd = New SqlCommand(SqlSelect, Cnn)
                                                            Cmd.Transaction = Trn

                                                            'Definisco il blocco
                                                            NumeroBlocco = 7

                                                            Try

                                                                'Eseguo la query
                                                                Rdr = Cmd.ExecuteReader()

                                                            Catch ex As Exception

                                                                ' An error raised by any of the three FNTicketObject
                                                                ' functions is reported as block 0007 and ends with
                                                                ' -1.
                                                                Sw_Errore = True
                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                Pipe.Send(StringaErrore.ToString)

                                                            End Try

                                                            If Not Sw_Errore Then

                                                                With Rdr

                                                                    If .HasRows Then
                                                                        'Leggo il risultato
                                                                        .Read()

                                                                        'Assegno il risultato alle variabili appoggio
                                                                        Counter = 0
                                                                        ' GetGuid throws on a NULL result. A function
                                                                        ' returning NULL ends in the general catch with -1,
                                                                        ' not in an authorisation refusal.
                                                                        SIDTipoGruppoReale1 = .GetGuid(Counter)

                                                                        Counter = Counter + 1
                                                                        SIDTipoGruppoReale2 = .GetGuid(Counter)

                                                                        Counter = Counter + 1
                                                                        SIDGruppoReale = .GetGuid(Counter)

                                                                    End If

                                                                    ' Closed before the -88, -386 and -275 tests, any of
                                                                    ' which may roll back at once.
                                                                    .Close()

                                                                End With

                                                                'Verifico se chi assegna ad altro operatore è l'operatore attualmente assegnato
                                                                If NomeProcedura = TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo And Not (BinaryToString(AppoggioOperatoreAssegnato) = BinaryToString(SIDOperatoreDiServizio)) Then

                                                                    ' Hand-over requested by someone other than the
                                                                    ' current assignee. Nothing has been written yet, so
                                                                    ' the rollback only ends the transaction.
                                                                    Trn.Rollback()
                                                                    Ritorno = -88

                                                                'Verifico se il nuovo OperatoreAssegnato è lo stesso attuale
                                                                ElseIf AppoggioOperatoreAssegnato = SIDOperatoreAssegnato Then

                                                                    ' The requested operator already holds the ticket.
                                                                    ' This test runs before any group check, so a plain
                                                                    ' assignment that would move the ticket to another
                                                                    ' group but keep the same operator is also refused
                                                                    ' here with -386.
                                                                    Trn.Rollback()
                                                                    Ritorno = -386

                                                                ElseIf NomeProcedura = TipoProcedura.SPChiamataAssegnaAMe And Not (BinaryToString(SIDOperatoreDiServizio) = BinaryToString(SIDOperatoreAssegnato)) Then

                                                                    ' Assign-to-me where the operator to assign is not
                                                                    ' the caller ends with -275. Like every refusal
                                                                    ' before the update, the rollback undoes no write.
                                                                    Trn.Rollback()
                                                                    Ritorno = -275

                                                                'Verifico che la data odierna non preceda l'ultima modifica
                                                                ElseIf DataOdierna >= AppoggioDataModifica Then

                                                                    'Verifico che la chiamata non sia sospesa
                                                                    If SIDAppoggioOperatoreSospensione <> GUID_SOSPENSIONE_AMMINISTRATIVA And SIDAppoggioOperatoreSospensione <> GUID_SOSPENSIONE_RIAPERTURA_TICKET Then

                                                                        'Verifico l'esistenza del SIDTipoGruppoSupporto1
                                                                        AppoggioSIDOrganizzazione = GUID_NULLO
                                                                        ' All three existence queries return
                                                                        ' SIDOrganizzazione, so the same found-marker test
                                                                        ' can be applied after each of them.
                                                                        SqlSelect = "select SIDOrganizzazione"
                                                                        SqlSelect = SqlSelect & " from TipiGruppoSupporto1"
                                                                        SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                        ' For the plain assignment this is the requested
                                                                        ' level-1 type. For the other variants it is the
                                                                        ' ticket's own level-1 type, copied earlier.
                                                                        SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"

                                                                        'Creo il comando
                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                        Cmd.Transaction = Trn

                                                                        'Definisco il blocco
                                                                        NumeroBlocco = 8

                                                                        ' First of three existence checks on the group
                                                                        ' hierarchy. A query error in any of them ends with
                                                                        ' -1, and a missing row ends with its own refusal
                                                                        ' code.
                                                                        Try
                                                                            'Eseguo la query
                                                                            Rdr = Cmd.ExecuteReader()
                                                                        Catch ex As Exception

                                                                            Sw_Errore = True
                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                            Pipe.Send(StringaErrore.ToString)

                                                                        End Try

                                                                        If Not Sw_Errore Then

                                                                            With Rdr

                                                                                If .HasRows Then
                                                                                    'Leggo il risultato
                                                                                    .Read()

                                                                                    'Assegno il risultato alle variabili appoggio
                                                                                    AppoggioSIDOrganizzazione = .GetGuid(0)

                                                                                End If

                                                                                .Close()

                                                                            End With

                                                                            ' The level-1 type must belong to the organisation,
                                                                            ' otherwise -187.
                                                                            If AppoggioSIDOrganizzazione = SIDOrganizzazione Then

                                                                                'Verifico l'esistenza del SIDTipoGruppoSupporto2
                                                                                AppoggioSIDOrganizzazione = GUID_NULLO
                                                                                SqlSelect = "select SIDOrganizzazione"
                                                                                SqlSelect = SqlSelect & " from TipiGruppoSupporto2"
                                                                                SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                ' Level 2 is looked up together with its level-1
                                                                                ' parent. A level-2 type that exists under another
                                                                                ' level 1 is not found, and the call ends with -188.
                                                                                SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"

                                                                                'Creo il comando
                                                                                Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                Cmd.Transaction = Trn

                                                                                'Definisco il blocco
                                                                                NumeroBlocco = 9

                                                                                Try

                                                                                    'Eseguo la query
                                                                                    Rdr = Cmd.ExecuteReader()

                                                                                Catch ex As Exception

                                                                                    Sw_Errore = True
                                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                    Pipe.Send(StringaErrore.ToString)

                                                                                End Try

                                                                                If Not Sw_Errore Then

                                                                                    With Rdr

                                                                                        If .HasRows Then
                                                                                            'Leggo il risultato
                                                                                            .Read()

                                                                                            'Assegno il risultato alle variabili appoggio
                                                                                            AppoggioSIDOrganizzazione = .GetGuid(0)

                                                                                        End If

                                                                                        .Close()

                                                                                    End With

                                                                                    ' The level-2 type must sit under the requested
                                                                                    ' level-1 type, otherwise -188.
                                                                                    If AppoggioSIDOrganizzazione = SIDOrganizzazione Then

                                                                                        'Verifico l'esistenza del SIDGruppoSupporto
                                                                                        AppoggioSIDOrganizzazione = GUID_NULLO
                                                                                        SqlSelect = "select SIDOrganizzazione"
                                                                                        SqlSelect = SqlSelect & " from GruppiSupporto"
                                                                                        SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                        SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                        SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                        SqlSelect = SqlSelect & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"

                                                                                        'Creo il comando
                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                        Cmd.Transaction = Trn

                                                                                        'Definisco il blocco
                                                                                        NumeroBlocco = 10

                                                                                        Try

                                                                                            'Eseguo la query
                                                                                            Rdr = Cmd.ExecuteReader()

                                                                                        Catch ex As Exception

                                                                                            Sw_Errore = True
                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                        End Try

                                                                                        If Not Sw_Errore Then

                                                                                            With Rdr

                                                                                                If .HasRows Then
                                                                                                    'Leggo il risultato
                                                                                                    .Read()

                                                                                                    'Assegno il risultato alle variabili appoggio
                                                                                                    AppoggioSIDOrganizzazione = .GetGuid(0)

                                                                                                End If

                                                                                                .Close()

                                                                                            End With

                                                                                            ' The group must sit under both requested types,
                                                                                            ' otherwise -51.
                                                                                            If AppoggioSIDOrganizzazione = SIDOrganizzazione Then

                                                                                                'Verifico l'autorizzazione del gruppo predefinito per i tipi problema
                                                                                                SqlSelect = "select dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione("
                                                                                                ' The default-authorisation function receives only
                                                                                                ' the organisation and the ticket's three problem
                                                                                                ' types, so its answer is the same whatever group is
                                                                                                ' requested. It takes effect only through the
                                                                                                ' equality with the real groups in each of the three
                                                                                                ' tests that follow.
                                                                                                SqlSelect = SqlSelect & "'" & SIDOrganizzazione.ToString & "',"
                                                                                                SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema1.ToString & "',"
                                                                                                SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema2.ToString & "',"
                                                                                                SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema3.ToString & "')"

                                                                                                'Creo il comando
                                                                                                Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                Cmd.Transaction = Trn

                                                                                                'Definisco il blocco
                                                                                                NumeroBlocco = 11

                                                                                                Try

                                                                                                    'Eseguo la query
                                                                                                    Rdr = Cmd.ExecuteReader()

                                                                                                Catch ex As Exception

                                                                                                    ' An error raised by the default-authorisation
                                                                                                    ' function is reported as block 0011 and gives -1
                                                                                                    ' rather than a refusal code.
                                                                                                    Sw_Errore = True
                                                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                    Pipe.Send(StringaErrore.ToString)

                                                                                                End Try

                                                                                                If Not Sw_Errore Then

                                                                                                    With Rdr

                                                                                                        ' The call has no FROM, so exactly one row comes
                                                                                                        ' back. A NULL result makes GetBoolean throw into
                                                                                                        ' the general catch, and the call ends with -1.
                                                                                                        If .HasRows Then
                                                                                                            'Leggo il risultato
                                                                                                            .Read()

                                                                                                            'Assegno il risultato alla variabile appoggio
                                                                                                            Sw_AutorizzazionePredefinita = .GetBoolean(0)

                                                                                                        End If

                                                                                                        .Close()

                                                                                                    End With

                                                                                                    'Verifico se il SIDTipoGruppoSupporto1 è autorizzato
                                                                                                    AppoggioSIDOrganizzazione = GUID_NULLO
                                                                                                    ' The lower levels are passed as GUID_NULLO at this
                                                                                                    ' step. The next two queries fill them in one at a
                                                                                                    ' time, so each call asks about one more level of
                                                                                                    ' the hierarchy.
                                                                                                    SqlSelect = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                    SqlSelect = SqlSelect & "'" & SIDOrganizzazione.ToString & "',"
                                                                                                    SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema1.ToString & "',"
                                                                                                    SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema2.ToString & "',"
                                                                                                    SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema3.ToString & "',"
                                                                                                    SqlSelect = SqlSelect & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                    SqlSelect = SqlSelect & "'" & GUID_NULLO.ToString & "',"
                                                                                                    SqlSelect = SqlSelect & "'" & GUID_NULLO.ToString & "')"
                                                                                                    ' The FROM and WHERE make the function run only if
                                                                                                    ' the level-1 row exists. With no row the flag keeps
                                                                                                    ' its False start value, which leads to -226 unless
                                                                                                    ' the fallback applies.
                                                                                                    SqlSelect = SqlSelect & " from TipiGruppoSupporto1"
                                                                                                    SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                    SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"

                                                                                                    'Creo il comando
                                                                                                    Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                    Cmd.Transaction = Trn

                                                                                                    'Definisco il blocco
                                                                                                    NumeroBlocco = 12

                                                                                                    Try

                                                                                                        'Eseguo la query
                                                                                                        Rdr = Cmd.ExecuteReader()

                                                                                                    Catch ex As Exception

                                                                                                        ' An error raised by the level-1 authorisation call
                                                                                                        ' gives -1, which the caller can tell apart from the
                                                                                                        ' -226 refusal.
                                                                                                        Sw_Errore = True
                                                                                                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                        Pipe.Send(StringaErrore.ToString)

                                                                                                    End Try

                                                                                                    If Not Sw_Errore Then

                                                                                                        With Rdr

                                                                                                            ' Because of the FROM filter, no row means the
                                                                                                            ' level-1 type is not in TipiGruppoSupporto1, and
                                                                                                            ' the flag stays False. A row holding a NULL result
                                                                                                            ' instead throws into the general catch.
                                                                                                            If .HasRows Then
                                                                                                                'Leggo il risultato
                                                                                                                .Read()

                                                                                                                'Assegno il risultato alla variabile appoggio
                                                                                                                Sw_TipoGruppoSupporto1Autorizzato = .GetBoolean(0)

                                                                                                            End If

                                                                                                            .Close()

                                                                                                        End With

                                                                                                        'Verifico se il SIDTipoGruppoSupporto1 è autorizzato o è quello reale con autorizzazione predefinita
                                                                                                        If Sw_TipoGruppoSupporto1Autorizzato Or (Sw_AutorizzazionePredefinita And SIDTipoGruppoSupporto1 = SIDTipoGruppoReale1) Then

                                                                                                            'Verifico se il SIDTipoGruppoSupporto2 è autorizzato
                                                                                                            AppoggioSIDOrganizzazione = GUID_NULLO
                                                                                                            ' Second step of the hierarchy. Levels 1 and 2 are
                                                                                                            ' passed, and only the group is still GUID_NULLO.
                                                                                                            SqlSelect = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                            SqlSelect = SqlSelect & "'" & SIDOrganizzazione.ToString & "',"
                                                                                                            SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema1.ToString & "',"
                                                                                                            SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema2.ToString & "',"
                                                                                                            SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema3.ToString & "',"
                                                                                                            SqlSelect = SqlSelect & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                            SqlSelect = SqlSelect & "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                            SqlSelect = SqlSelect & "'" & GUID_NULLO.ToString & "')"
                                                                                                            ' Filtered on TipiGruppoSupporto2 with both parents,
                                                                                                            ' so the function runs only when the level-2 row
                                                                                                            ' exists under the requested level 1.
                                                                                                            SqlSelect = SqlSelect & " from TipiGruppoSupporto2"
                                                                                                            SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                            SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                            SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"

                                                                                                            'Creo il comando
                                                                                                            Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                            Cmd.Transaction = Trn

                                                                                                            'Definisco il blocco
                                                                                                            NumeroBlocco = 13

                                                                                                            Try

                                                                                                                'Eseguo la query
                                                                                                                Rdr = Cmd.ExecuteReader()

                                                                                                            Catch ex As Exception

                                                                                                                ' An error raised by the level-2 authorisation call
                                                                                                                ' gives -1, distinct from the -227 refusal.
                                                                                                                Sw_Errore = True
                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                Pipe.Send(StringaErrore.ToString)

                                                                                                            End Try

                                                                                                            If Not Sw_Errore Then

                                                                                                                With Rdr

                                                                                                                    If .HasRows Then
                                                                                                                        'Leggo il risultato
                                                                                                                        .Read()

                                                                                                                        'Assegno il risultato alla variabile appoggio
                                                                                                                        Sw_TipoGruppoSupporto2Autorizzato = .GetBoolean(0)

                                                                                                                    End If

                                                                                                                    .Close()

                                                                                                                End With

                                                                                                                'Verifico se il SIDTipoGruppoSupporto2 è autorizzato o è quello reale con autorizzazione predefinita
                                                                                                                If Sw_TipoGruppoSupporto2Autorizzato Or (Sw_AutorizzazionePredefinita And SIDTipoGruppoSupporto2 = SIDTipoGruppoReale2) Then

                                                                                                                    'Verifico se il SIDGruppoSupporto è autorizzato
                                                                                                                    AppoggioSIDOrganizzazione = GUID_NULLO
                                                                                                                    ' Last step of the hierarchy. All three levels are
                                                                                                                    ' passed, so this call asks about the group itself.
                                                                                                                    SqlSelect = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione("
                                                                                                                    SqlSelect = SqlSelect & "'" & SIDOrganizzazione.ToString & "',"
                                                                                                                    SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema1.ToString & "',"
                                                                                                                    SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema2.ToString & "',"
                                                                                                                    SqlSelect = SqlSelect & "'" & AppoggioSIDTipoProblema3.ToString & "',"
                                                                                                                    SqlSelect = SqlSelect & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                    SqlSelect = SqlSelect & "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                    SqlSelect = SqlSelect & "'" & SIDGruppoSupporto.ToString & "')"
                                                                                                                    ' Filtered on GruppiSupporto with all three keys.
                                                                                                                    ' When the group does not exist, no row comes back
                                                                                                                    ' and the flag stays False.
                                                                                                                    SqlSelect = SqlSelect & " from GruppiSupporto"
                                                                                                                    SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                    SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                    SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                    SqlSelect = SqlSelect & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"

                                                                                                                    'Creo il comando
                                                                                                                    Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                    Cmd.Transaction = Trn

                                                                                                                    'Definisco il blocco
                                                                                                                    NumeroBlocco = 14

                                                                                                                    Try

                                                                                                                        'Eseguo la query
                                                                                                                        Rdr = Cmd.ExecuteReader()

                                                                                                                    Catch ex As Exception

                                                                                                                        ' An error raised by the group authorisation call
                                                                                                                        ' gives -1, distinct from the -228 refusal.
                                                                                                                        Sw_Errore = True
                                                                                                                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                        Pipe.Send(StringaErrore.ToString)

                                                                                                                    End Try

                                                                                                                    If Not Sw_Errore Then

                                                                                                                        With Rdr

                                                                                                                            If .HasRows Then
                                                                                                                                'Leggo il risultato
                                                                                                                                .Read()

                                                                                                                                'Assegno il risultato alla variabile appoggio
                                                                                                                                Sw_GruppoSupportoAutorizzato = .GetBoolean(0)

                                                                                                                            End If

                                                                                                                            .Close()

                                                                                                                        End With

                                                                                                                        'Verifico se il SIDGruppoSupporto è autorizzato o è quello reale con autorizzazione predefinita
                                                                                                                        If Sw_GruppoSupportoAutorizzato Or (Sw_AutorizzazionePredefinita And SIDGruppoSupporto = SIDGruppoReale) Then

                                                                                                                            'Verifico che l'operatore assegnato appartenga al gruppo
                                                                                                                            AppoggioSIDOrganizzazione = GUID_NULLO
                                                                                                                            SqlSelect = "select SIDOrganizzazione"
                                                                                                                            SqlSelect = SqlSelect & " from GruppiSupportoOperatori"
                                                                                                                            ' This base filter holds the organisation only. The
                                                                                                                            ' Select Case below adds the group and operator
                                                                                                                            ' conditions according to NomeProcedura.
                                                                                                                            SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                                                                                                            ' The membership filter depends on the procedure
                                                                                                                            ' type, and all of them check the requested groups,
                                                                                                                            ' not the ticket's current ones.
                                                                                                                            Select Case NomeProcedura

                                                                                                                                Case TipoProcedura.SPChiamataAssegna

                                                                                                                                    ' Assigning to nobody adds no group or operator
                                                                                                                                    ' filter. The check then passes if the organisation
                                                                                                                                    ' has any row in GruppiSupportoOperatori.
                                                                                                                                    If BinaryToString(SIDOperatoreAssegnato) <> "00" Then

                                                                                                                                        ' With a real target, membership is checked in the
                                                                                                                                        ' requested group, which is the group the ticket is
                                                                                                                                        ' moving to.
                                                                                                                                        SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                                        SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                                        SqlSelect = SqlSelect & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                                                        ' The operator SID is written into the statement as
                                                                                                                                        ' a binary literal through BinaryToSQLString, not as
                                                                                                                                        ' a quoted string.
                                                                                                                                        SqlSelect = SqlSelect & "   and SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreAssegnato)

                                                                                                                                    End If

                                                                                                                                ' The in-group variant checks the requested operator
                                                                                                                                ' against the ticket's own groups, which were copied
                                                                                                                                ' earlier.
                                                                                                                                Case TipoProcedura.SPChiamataAssegnaNelMioGruppo

                                                                                                                                    SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreAssegnato)

                                                                                                                                Case TipoProcedura.SPChiamataAssegnaAMe

                                                                                                                                    'SIDOperatoreAssegnato contiene il mio SID operatore
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                                    ' For assign-to-me the caller must belong to the
                                                                                                                                    ' ticket's current groups, which were copied at 524.
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreAssegnato)
                                                                                                                                    ' Both filters act on the same column, so a row is
                                                                                                                                    ' found only when the target SID and the caller's
                                                                                                                                    ' SID are identical.
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreDiServizio)

                                                                                                                                Case TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo

                                                                                                                                    SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                                                    ' For the hand-over variant the new assignee must
                                                                                                                                    ' belong to the ticket's current groups, which were
                                                                                                                                    ' copied at 530.
                                                                                                                                    SqlSelect = SqlSelect & "   and SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreAssegnato)

                                                                                                                            End Select

                                                                                                                            'Creo il comando
                                                                                                                            Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                            Cmd.Transaction = Trn

                                                                                                                            'Definisco il blocco
                                                                                                                            NumeroBlocco = 15

                                                                                                                            Try

                                                                                                                                'Eseguo la query
                                                                                                                                Rdr = Cmd.ExecuteReader()

                                                                                                                            Catch ex As Exception

                                                                                                                                ' Errors in the target membership query end with -1.
                                                                                                                                ' A missing row is not an error and gives -277 or
                                                                                                                                ' -101.
                                                                                                                                Sw_Errore = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                Pipe.Send(StringaErrore.ToString)

                                                                                                                            End Try

                                                                                                                            If Not Sw_Errore Then

                                                                                                                                With Rdr

                                                                                                                                    ' When the filter is loose, several rows may match.
                                                                                                                                    ' Only the first is read, and only the fact that a
                                                                                                                                    ' row exists matters.
                                                                                                                                    If .HasRows Then
                                                                                                                                        'Leggo il risultato
                                                                                                                                        .Read()

                                                                                                                                        'Assegno il risultato alle variabili appoggio
                                                                                                                                        AppoggioSIDOrganizzazione = .GetGuid(0)

                                                                                                                                    End If

                                                                                                                                    .Close()

                                                                                                                                End With

                                                                                                                                ' No membership row means the target operator is not
                                                                                                                                ' in the requested group. The result is -277, or
                                                                                                                                ' -101 for assign-to-me when the target is not the
                                                                                                                                ' caller.
                                                                                                                                If AppoggioSIDOrganizzazione = SIDOrganizzazione Then

                                                                                                                                    'Verifico che anche l'operatore di servizio appartenga al gruppo
                                                                                                                                    AppoggioSIDOrganizzazione = GUID_NULLO
                                                                                                                                    ' This second membership query concerns the caller,
                                                                                                                                    ' not the target operator.
                                                                                                                                    SqlSelect = "select SIDOrganizzazione"
                                                                                                                                    SqlSelect = SqlSelect & " from GruppiSupportoOperatori"
                                                                                                                                    SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                                                                                                                    ' Only SPChiamataAssegnaNelMioGruppo narrows this
                                                                                                                                    ' second check to the target group and the caller's
                                                                                                                                    ' SID. For the other types the query is filtered by
                                                                                                                                    ' organisation alone, so any operator row of the
                                                                                                                                    ' organisation satisfies it.
                                                                                                                                    If NomeProcedura = TipoProcedura.SPChiamataAssegnaNelMioGruppo Then

                                                                                                                                        SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                                                                                                                        SqlSelect = SqlSelect & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                                                                                                                        SqlSelect = SqlSelect & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                                                                                                                        SqlSelect = SqlSelect & "   and SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreDiServizio)

                                                                                                                                    End If

                                                                                                                                    'Creo il comando
                                                                                                                                    Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                    Cmd.Transaction = Trn

                                                                                                                                    'Definisco il blocco
                                                                                                                                    NumeroBlocco = 16

                                                                                                                                    Try

                                                                                                                                        'Eseguo la query
                                                                                                                                        Rdr = Cmd.ExecuteReader()

                                                                                                                                    Catch ex As Exception

                                                                                                                                        ' Errors in the caller membership query end with -1.
                                                                                                                                        ' A missing row gives -276.
                                                                                                                                        Sw_Errore = True
                                                                                                                                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                        Pipe.Send(StringaErrore.ToString)

                                                                                                                                    End Try

                                                                                                                                    If Not Sw_Errore Then

                                                                                                                                        With Rdr

                                                                                                                                            If .HasRows Then
                                                                                                                                                'Leggo il risultato
                                                                                                                                                .Read()

                                                                                                                                                'Assegno il risultato alle variabili appoggio
                                                                                                                                                AppoggioSIDOrganizzazione = .GetGuid(0)

                                                                                                                                            End If

                                                                                                                                            .Close()

                                                                                                                                        End With

                                                                                                                                        ' A missing row here means the caller is not in the
                                                                                                                                        ' group and gives -276. The check on the target
                                                                                                                                        ' operator has already passed at this point.
                                                                                                                                        If AppoggioSIDOrganizzazione = SIDOrganizzazione Then

                                                                                                                                            'Inizializzo la variabile AtMyGroup
                                                                                                                                            AtMyGroup = False

                                                                                                                                            'Gestisco i gruppi
                                                                                                                                            If SIDAppoggioTipoGruppoSupporto1 <> SIDTipoGruppoSupporto1 Then AtMyGroup = True
                                                                                                                                            If SIDAppoggioTipoGruppoSupporto2 <> SIDTipoGruppoSupporto2 Then AtMyGroup = True
                                                                                                                                            If SIDAppoggioGruppoSupporto <> SIDGruppoSupporto Then AtMyGroup = True

                                                                                                                                            'Gestisco la data di assegnazione corrente
                                                                                                                                            If AppoggioDataAssegnazioneCorrente <> DATA_DUMMY Then AtMyGroup = True

                                                                                                                                            'Gestisco l'operatore assegnato
                                                                                                                                            If BinaryToString(AppoggioOperatoreAssegnato) <> BinaryToString(SIDOperatoreAssegnato) Then AtMyGroup = True

                                                                                                                                            'Verifico se AtMyGroup è uguale a True
                                                                                                                                            If AtMyGroup Then

                                                                                                                                                'Incremento il progressivo modifica se è attivo il log chiamate
                                                                                                                                                If Sw_AttivaLogChiamate Then

                                                                                                                                                    ' The change counter goes up only when call logging
                                                                                                                                                    ' is on. The update writes it back either way, and
                                                                                                                                                    ' the change-log header and every detail row reuse
                                                                                                                                                    ' the same number.
                                                                                                                                                    UltimoProgressivoModifica = UltimoProgressivoModifica + 1

                                                                                                                                                End If

                                                                                                                                                ' The assigner is always set to the caller, whatever
                                                                                                                                                ' the procedure type.
                                                                                                                                                SqlSelect = "update StoricoChiamate"
                                                                                                                                                SqlSelect = SqlSelect & " set SIDOperatoreAssegnazione = " & BinaryToSQLString(SIDOperatoreDiServizio) & ","
                                                                                                                                                ' Clearing DataLavorazioneCorrente ends any work in
                                                                                                                                                ' progress on the ticket. The matching period row is
                                                                                                                                                ' closed at 1198.
                                                                                                                                                SqlSelect = SqlSelect & "   DataLavorazioneCorrente = null,"

                                                                                                                                                'In base al tipo di procedura
                                                                                                                                                Select Case NomeProcedura

                                                                                                                                                    ' Only SPChiamataAssegna writes the groups. The
                                                                                                                                                    ' other types took the groups from the ticket at
                                                                                                                                                    ' 511, so for them only the operator changes.
                                                                                                                                                    Case TipoProcedura.SPChiamataAssegna

                                                                                                                                                        ' Only this branch writes the groups, and it writes
                                                                                                                                                        ' all three even when some of them are unchanged.
                                                                                                                                                        SqlSelect = SqlSelect & "   SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                                                        SqlSelect = SqlSelect & "   SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                                                        SqlSelect = SqlSelect & "   SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "',"

                                                                                                                                                        'A Nessuno
                                                                                                                                                        If BinaryToString(SIDOperatoreAssegnato) <> "00" Then
                                                                                                                                                            ' A real operator SID is written as a binary
                                                                                                                                                            ' literal, while the nobody case below writes NULL.
                                                                                                                                                            SqlSelect = SqlSelect & "   SIDOperatoreAssegnato = " & BinaryToSQLString(SIDOperatoreAssegnato) & ","
                                                                                                                                                        Else
                                                                                                                                                            SqlSelect = SqlSelect & "   SIDOperatoreAssegnato = null,"
                                                                                                                                                        End If

                                                                                                                                                    ' These types always write the SID as given and have
                                                                                                                                                    ' no NULL case.
                                                                                                                                                    Case TipoProcedura.SPChiamataAssegnaNelMioGruppo, TipoProcedura.SPChiamataAssegnaAMe, TipoProcedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo

                                                                                                                                                        SqlSelect = SqlSelect & "   SIDOperatoreAssegnato = " & BinaryToSQLString(SIDOperatoreAssegnato) & ","

                                                                                                                                                End Select

                                                                                                                                                ' The first-assignment stamp is written once, only
                                                                                                                                                ' while DataPrimaAssegnazione is still unset and
                                                                                                                                                ' only when a real operator is the target. An
                                                                                                                                                ' assignment to nobody leaves it unset.
                                                                                                                                                If AppoggioDataPrimaAssegnazione = DATA_DUMMY And Not (BinaryToString(SIDOperatoreAssegnato) = "00") Then

                                                                                                                                                    SqlSelect = SqlSelect & "   DataPrimaAssegnazione = " & TimeToSQLString(DataOdierna) & ","
                                                                                                                                                    ' SIDOperatorePrimaAssegnazione records who made the
                                                                                                                                                    ' first assignment, the caller, not the operator
                                                                                                                                                    ' assigned.
                                                                                                                                                    SqlSelect = SqlSelect & "   SIDOperatorePrimaAssegnazione = " & BinaryToSQLString(SIDOperatoreDiServizio) & ","

                                                                                                                                                End If

                                                                                                                                                ' DataAssegnazioneCorrente is renewed on every
                                                                                                                                                ' assignment, including an assignment to nobody.
                                                                                                                                                SqlSelect = SqlSelect & "   DataAssegnazioneCorrente = " & TimeToSQLString(DataOdierna) & ","
                                                                                                                                                ' DataModifica becomes DataOdierna, so a later call
                                                                                                                                                ' on this ticket checks its clock against this
                                                                                                                                                ' instant.
                                                                                                                                                SqlSelect = SqlSelect & "   DataModifica = " & TimeToSQLString(DataOdierna) & ","
                                                                                                                                                ' The caller is recorded as the last modifier of the
                                                                                                                                                ' ticket.
                                                                                                                                                SqlSelect = SqlSelect & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatoreDiServizio) & ","
                                                                                                                                                ' This is the last SET item and has no trailing
                                                                                                                                                ' comma. Every item added before it must end with a
                                                                                                                                                ' comma, and an item added after it must put a comma
                                                                                                                                                ' here.
                                                                                                                                                SqlSelect = SqlSelect & "   UltimoProgressivoModifica = " & UltimoProgressivoModifica
                                                                                                                                                ' The WHERE repeats the four key columns of the
                                                                                                                                                ' ticket read, so the same ticket that was checked
                                                                                                                                                ' is the one updated.
                                                                                                                                                SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                SqlSelect = SqlSelect & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                SqlSelect = SqlSelect & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                SqlSelect = SqlSelect & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                                'Creo il comando
                                                                                                                                                Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                Cmd.Transaction = Trn

                                                                                                                                                'Definisco il blocco
                                                                                                                                                NumeroBlocco = 17

                                                                                                                                                ' This is the first write of the procedure. If it
                                                                                                                                                ' fails, the Else of this level rolls back and sets
                                                                                                                                                ' -1.
                                                                                                                                                Try

                                                                                                                                                    'Eseguo la query
                                                                                                                                                    Cmd.ExecuteNonQuery()

                                                                                                                                                Catch ex As Exception

                                                                                                                                                    ' Sw_Errore is set here, but Ritorno is not. The
                                                                                                                                                    ' Else of this level supplies -1 after the rollback.
                                                                                                                                                    Sw_Errore = True
                                                                                                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                    Pipe.Send(StringaErrore.ToString)

                                                                                                                                                End Try

                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                    'Chiudo il periodo di lavorazione se questo è il server della lavorazione
                                                                                                                                                    If AppoggioTicketServerLavorazione.Trim.ToUpper = AppoggioServerName.Trim.ToUpper Then

                                                                                                                                                        ' This closes only the period whose number equals
                                                                                                                                                        ' UltimoProgressivoLavorazione read before the
                                                                                                                                                        ' update. If no row has that number, the update
                                                                                                                                                        ' changes nothing and raises no error.
                                                                                                                                                        SqlSelect = "update StoricoChiamatePeriodiLavorazione"
                                                                                                                                                        ' Only the end date is written. The period row is
                                                                                                                                                        ' identified by the ticket key and by the period
                                                                                                                                                        ' number read before the update.
                                                                                                                                                        SqlSelect = SqlSelect & "   set DataFineLavorazione = " & TimeToSQLString(DataOdierna)
                                                                                                                                                        SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                        SqlSelect = SqlSelect & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                        SqlSelect = SqlSelect & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                        SqlSelect = SqlSelect & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                                                        SqlSelect = SqlSelect & "   and ProgressivoLavorazione = " & UltimoProgressivoLavorazione.ToString

                                                                                                                                                        'Creo il comando
                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                        'Definisco il blocco
                                                                                                                                                        NumeroBlocco = 18

                                                                                                                                                        ' The command is always built, but it runs only when
                                                                                                                                                        ' the ticket had a work date. A ticket not in work
                                                                                                                                                        ' skips the period close and still goes on to the
                                                                                                                                                        ' note and the logs.
                                                                                                                                                        Try

                                                                                                                                                            'Eseguo la query
                                                                                                                                                            If AppoggioDataLavorazioneCorrente <> DATA_DUMMY Then Cmd.ExecuteNonQuery()

                                                                                                                                                        Catch ex As Exception

                                                                                                                                                            ' A failure closing the period is reported as block
                                                                                                                                                            ' 0018. The Else that follows rolls back the ticket
                                                                                                                                                            ' update with it.
                                                                                                                                                            Sw_Errore = True
                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                        End Try

                                                                                                                                                        If Not Sw_Errore Then

                                                                                                                                                            'Inserisco il WorkInfo se valorizzato
                                                                                                                                                            If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then

                                                                                                                                                                ' A note is inserted only when text was passed and
                                                                                                                                                                ' is not blank after trimming. AndAlso keeps
                                                                                                                                                                ' ToString from being evaluated on a null SqlString.
                                                                                                                                                                SqlSelect = "insert into StoricoChiamateWorkLog"
                                                                                                                                                                SqlSelect = SqlSelect & " (SIDOrganizzazione,"
                                                                                                                                                                SqlSelect = SqlSelect & " SIDTipoChiamata,"
                                                                                                                                                                SqlSelect = SqlSelect & " AnnoRiferimento,"
                                                                                                                                                                SqlSelect = SqlSelect & " NumeroChiamata,"
                                                                                                                                                                SqlSelect = SqlSelect & " DataCreazione,"
                                                                                                                                                                SqlSelect = SqlSelect & " SIDUnico,"
                                                                                                                                                                SqlSelect = SqlSelect & " TestoWorkInfo,"
                                                                                                                                                                SqlSelect = SqlSelect & " SwPublic,"
                                                                                                                                                                SqlSelect = SqlSelect & " SIDOperatoreCreazione)"
                                                                                                                                                                SqlSelect = SqlSelect & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                SqlSelect = SqlSelect & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                ' The year and the number are written as bare
                                                                                                                                                                ' numbers, without quotes.
                                                                                                                                                                SqlSelect = SqlSelect & AnnoRiferimento.ToString & ","
                                                                                                                                                                SqlSelect = SqlSelect & NumeroChiamata.ToString & ","
                                                                                                                                                                SqlSelect = SqlSelect & TimeToSQLString(DataOdierna) & ","
                                                                                                                                                                ' Each work-log row gets a fresh Guid as SIDUnico,
                                                                                                                                                                ' so two notes written at the same moment stay
                                                                                                                                                                ' distinct.
                                                                                                                                                                SqlSelect = SqlSelect & "'" & Guid.NewGuid.ToString & "',"
                                                                                                                                                                ' The note goes in as a parameter, so its quotes and
                                                                                                                                                                ' length do not change the statement text. The name
                                                                                                                                                                ' must match the one added at 1254.
                                                                                                                                                                SqlSelect = SqlSelect & "@TestoWorkInfo,"
                                                                                                                                                                ' SqlBoolean.ToSqlByte gives 1 for True and 0 for
                                                                                                                                                                ' False, and that number is written into SwPublic.
                                                                                                                                                                SqlSelect = SqlSelect & SwPublic.ToSqlByte.ToString & ","
                                                                                                                                                                ' The note's creator is the caller, written as a
                                                                                                                                                                ' binary literal.
                                                                                                                                                                SqlSelect = SqlSelect & BinaryToSQLString(SIDOperatoreDiServizio) & ")"

                                                                                                                                                                'Creo il comando
                                                                                                                                                                Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                Cmd.Transaction = Trn
                                                                                                                                                                ' Size -1 declares nvarchar(max), matching the
                                                                                                                                                                ' SqlFacet(MaxSize:=-1) on TestoWorkinfo, so long
                                                                                                                                                                ' notes are not cut.
                                                                                                                                                                Cmd.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString

                                                                                                                                                                'Definisco il blocco
                                                                                                                                                                NumeroBlocco = 19

                                                                                                                                                                ' A failed note insert is reported as block 0019.
                                                                                                                                                                ' The rollback then undoes the ticket update and the
                                                                                                                                                                ' period close with it.
                                                                                                                                                                Try

                                                                                                                                                                    'Eseguo la query
                                                                                                                                                                    Cmd.ExecuteNonQuery()

                                                                                                                                                                Catch ex As Exception

                                                                                                                                                                    Sw_Errore = True
                                                                                                                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                    Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                End Try

                                                                                                                                                            End If

                                                                                                                                                            ' Reached when the note insert succeeded or when no
                                                                                                                                                            ' note was passed. Without a note, this level always
                                                                                                                                                            ' runs.
                                                                                                                                                            If Not Sw_Errore Then

                                                                                                                                                                'Gestisco i log se attivi
                                                                                                                                                                If Sw_AttivaLogChiamate Then

                                                                                                                                                                    ' When call logging is on, the logs must be written
                                                                                                                                                                    ' on TicketServerModifica. Elsewhere Sw_Errore is
                                                                                                                                                                    ' raised with -94, and the rollback at the end
                                                                                                                                                                    ' undoes the update and the work note as well.
                                                                                                                                                                    If AppoggioTicketServerModifica.Trim.ToUpper = AppoggioServerName.Trim.ToUpper Then

                                                                                                                                                                        ' The state is read again inside the same
                                                                                                                                                                        ' transaction, so it already reflects the update
                                                                                                                                                                        ' above. Comparing it with the state read before
                                                                                                                                                                        ' decides whether a state log is due.
                                                                                                                                                                        StatoChiamataCambiata = Tran_LeggiStatoChiamata(Cnn, Trn, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)

                                                                                                                                                                        'Inserisco un log di stato se lo stato è cambiato
                                                                                                                                                                        If StatoChiamataImpostata <> StatoChiamataCambiata Then

                                                                                                                                                                            ' A separate update stores the new state-log
                                                                                                                                                                            ' counter. It runs only when the state changed.
                                                                                                                                                                            SqlSelect = "update StoricoChiamate"
                                                                                                                                                                            ' The stored counter and the new log row both use
                                                                                                                                                                            ' UltimoProgressivoLogStato + 1, while the variable
                                                                                                                                                                            ' itself is left unchanged. Example: a stored 4
                                                                                                                                                                            ' becomes 5 and the row below is inserted with
                                                                                                                                                                            ' Progressivo 5.
                                                                                                                                                                            SqlSelect = SqlSelect & " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStato + 1).ToString
                                                                                                                                                                            SqlSelect = SqlSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                                                                            SqlSelect = SqlSelect & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                                                                            SqlSelect = SqlSelect & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                                                                            SqlSelect = SqlSelect & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                                                                                            'Creo il comando
                                                                                                                                                                            Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                            Cmd.Transaction = Trn

                                                                                                                                                                            'Definisco il blocco
                                                                                                                                                                            NumeroBlocco = 20

                                                                                                                                                                            ' The catch of this block does not set Ritorno. The
                                                                                                                                                                            ' Else placed after the log insert supplies -1.
                                                                                                                                                                            Try

                                                                                                                                                                                'Eseguo la query
                                                                                                                                                                                Cmd.ExecuteNonQuery()

                                                                                                                                                                            Catch ex As Exception

                                                                                                                                                                                ' A failed counter update means no state log row is
                                                                                                                                                                                ' attempted. The rollback undoes the ticket update,
                                                                                                                                                                                ' the period close and the note.
                                                                                                                                                                                Sw_Errore = True
                                                                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                            End Try

                                                                                                                                                                            ' The log row is inserted only after the counter
                                                                                                                                                                            ' update at 1287 has succeeded, so the stored
                                                                                                                                                                            ' counter and the row number stay equal.
                                                                                                                                                                            If Not Sw_Errore Then

                                                                                                                                                                                SqlSelect = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                                                                                SqlSelect = SqlSelect & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                                                                                SqlSelect = SqlSelect & "   StatoChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
                                                                                                                                                                                SqlSelect = SqlSelect & "   SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                                                                                SqlSelect = SqlSelect & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                                SqlSelect = SqlSelect & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                SqlSelect = SqlSelect & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                SqlSelect = SqlSelect & AnnoRiferimento.ToString & ","
                                                                                                                                                                                SqlSelect = SqlSelect & NumeroChiamata.ToString & ","
                                                                                                                                                                                SqlSelect = SqlSelect & (UltimoProgressivoLogStato + 1).ToString & ","
                                                                                                                                                                                ' The state in the log row is computed by
                                                                                                                                                                                ' FNTicketStatus at insert time, so it is the state
                                                                                                                                                                                ' after the assignment.
                                                                                                                                                                                SqlSelect = SqlSelect & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                                SqlSelect = SqlSelect & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                                SqlSelect = SqlSelect & AnnoRiferimento.ToString & ","
                                                                                                                                                                                SqlSelect = SqlSelect & NumeroChiamata.ToString & "),"
                                                                                                                                                                                ' The log row records the groups the ticket has
                                                                                                                                                                                ' after the assignment.
                                                                                                                                                                                SqlSelect = SqlSelect & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                                                                                SqlSelect = SqlSelect & "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                                                                                SqlSelect = SqlSelect & "'" & SIDGruppoSupporto.ToString & "',"

                                                                                                                                                                                ' An assignment to nobody logs a NULL operator, the
                                                                                                                                                                                ' same as the update at 1148.
                                                                                                                                                                                If BinaryToString(SIDOperatoreAssegnato) <> "00" Then
                                                                                                                                                                                    SqlSelect = SqlSelect & BinaryToSQLString(SIDOperatoreAssegnato) & ","
                                                                                                                                                                                Else
                                                                                                                                                                                    SqlSelect = SqlSelect & "null,"
                                                                                                                                                                                End If

                                                                                                                                                                                ' The date and the modifier match the values written
                                                                                                                                                                                ' to the ticket.
                                                                                                                                                                                SqlSelect = SqlSelect & TimeToSQLString(DataOdierna) & ","
                                                                                                                                                                                SqlSelect = SqlSelect & BinaryToSQLString(SIDOperatoreDiServizio) & ")"

                                                                                                                                                                                'Creo il comando
                                                                                                                                                                                Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                Cmd.Transaction = Trn

                                                                                                                                                                                'Definisco il blocco
                                                                                                                                                                                NumeroBlocco = 21

                                                                                                                                                                                Try

                                                                                                                                                                                    'Eseguo la query
                                                                                                                                                                                    Cmd.ExecuteNonQuery()

                                                                                                                                                                                Catch ex As Exception

                                                                                                                                                                                    ' A failed state log insert is undone together with
                                                                                                                                                                                    ' its counter update, the ticket update, the period
                                                                                                                                                                                    ' close and the note.
                                                                                                                                                                                    Sw_Errore = True
                                                                                                                                                                                    ' From here on, Ritorno is set inside each catch,
                                                                                                                                                                                    ' because the rollback at 1758 does not set it.
                                                                                                                                                                                    Ritorno = -1
                                                                                                                                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                    Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                End Try

                                                                                                                                                                            Else

                                                                                                                                                                                'Imposto il parametro di ritorno
                                                                                                                                                                                Ritorno = -1

                                                                                                                                                                            End If

                                                                                                                                                                        End If

                                                                                                                                                                        'Inserisco uno STORICOCHIAMATELOGMODIFICHE
                                                                                                                                                                        If Not Sw_Errore Then

                                                                                                                                                                            ' This header row carries the change number. Every
                                                                                                                                                                            ' detail row below is written with the same
                                                                                                                                                                            ' UltimoProgressivoModifica, so they all belong to
                                                                                                                                                                            ' it.
                                                                                                                                                                            SqlSelect = "insert into StoricoChiamateLogModifiche"
                                                                                                                                                                            SqlSelect = SqlSelect & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                                                                            SqlSelect = SqlSelect & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                                                                            SqlSelect = SqlSelect & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                                                            SqlSelect = SqlSelect & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                                                                            SqlSelect = SqlSelect & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                                                                            ' Example: with logging on and a stored
                                                                                                                                                                            ' UltimoProgressivoModifica of 7, the in-memory
                                                                                                                                                                            ' value becomes 8. That same 8 is written to the
                                                                                                                                                                            ' ticket, here, and in every detail row below.
                                                                                                                                                                            SqlSelect = SqlSelect & UltimoProgressivoModifica & ","
                                                                                                                                                                            SqlSelect = SqlSelect & TimeToSQLString(DataOdierna) & ","
                                                                                                                                                                            SqlSelect = SqlSelect & BinaryToSQLString(SIDOperatoreDiServizio) & ")"

                                                                                                                                                                            'Creo il comando
                                                                                                                                                                            Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                            Cmd.Transaction = Trn

                                                                                                                                                                            'Definisco il blocco
                                                                                                                                                                            NumeroBlocco = 22

                                                                                                                                                                            Try

                                                                                                                                                                                'Eseguo la query
                                                                                                                                                                                Cmd.ExecuteNonQuery()

                                                                                                                                                                            Catch ex As Exception

                                                                                                                                                                                ' A failed header insert skips every detail row. The
                                                                                                                                                                                ' rollback also undoes the state log and its counter
                                                                                                                                                                                ' if they were written.
                                                                                                                                                                                Sw_Errore = True
                                                                                                                                                                                Ritorno = -1
                                                                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                            End Try

                                                                                                                                                                            'Inserisco righe nella tabella delle modifiche
                                                                                                                                                                            If Not Sw_Errore Then

                                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                                    ' The state change is written as the old and new
                                                                                                                                                                                    ' byte values of the enum as text.
                                                                                                                                                                                    If StatoChiamataImpostata <> StatoChiamataCambiata Then

                                                                                                                                                                                        ' FunzioniLogModifiche builds the text of one detail
                                                                                                                                                                                        ' insert, which then runs as its own command. The
                                                                                                                                                                                        ' CodiceCampoModificatoInChiamata value tells which
                                                                                                                                                                                        ' ticket field changed.
                                                                                                                                                                                        SqlSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoStatusChiamata, CByte(StatoChiamataImpostata).ToString, CByte(StatoChiamataCambiata).ToString)

                                                                                                                                                                                        'Creo il comando
                                                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                                                        'Definisco il blocco
                                                                                                                                                                                        NumeroBlocco = 23

                                                                                                                                                                                        Try

                                                                                                                                                                                            'Eseguo la query
                                                                                                                                                                                            Cmd.ExecuteNonQuery()

                                                                                                                                                                                        Catch ex As Exception

                                                                                                                                                                                            ' The state change row is the first detail row
                                                                                                                                                                                            ' tried. When it fails, no other detail row is
                                                                                                                                                                                            ' attempted.
                                                                                                                                                                                            Sw_Errore = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                                    ' The first-assignment date is logged when there
                                                                                                                                                                                    ' was none before, from DATA_DUMMY to now, under
                                                                                                                                                                                    ' the same condition as the update at 1157,
                                                                                                                                                                                    ' including the target operator.
                                                                                                                                                                                    If AppoggioDataPrimaAssegnazione = DATA_DUMMY And Not (BinaryToString(SIDOperatoreAssegnato) = "00") Then

                                                                                                                                                                                        'Creo l'istruzione di insert sullo STORICOCHIAMATELOGMODIFICHE
                                                                                                                                                                                        SqlSelect = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataPrimaAssegnazione, DATA_DUMMY, DataOdierna)

                                                                                                                                                                                        'Creo il comando
                                                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                                                        'Definisco il blocco
                                                                                                                                                                                        NumeroBlocco = 24

                                                                                                                                                                                        Try
                                                                                                                                                                                            'Eseguo la query
                                                                                                                                                                                            Cmd.ExecuteNonQuery()

                                                                                                                                                                                        Catch ex As Exception

                                                                                                                                                                                            ' The enclosing If levels of the detail rows have no
                                                                                                                                                                                            ' Else, so each detail catch must set Ritorno
                                                                                                                                                                                            ' itself. Any rows already inserted are undone by
                                                                                                                                                                                            ' the same rollback.
                                                                                                                                                                                            Sw_Errore = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                                ' This row uses the same condition as the
                                                                                                                                                                                ' first-assignment date row, so the two rows are
                                                                                                                                                                                ' written together or not at all.
                                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                                    ' The old first assigner is the value read at 397,
                                                                                                                                                                                    ' an empty binary when it was NULL, and the new one
                                                                                                                                                                                    ' is the caller.
                                                                                                                                                                                    If AppoggioDataPrimaAssegnazione = DATA_DUMMY And Not (BinaryToString(SIDOperatoreAssegnato) = "00") Then

                                                                                                                                                                                        'Creo l'istruzione di insert sullo STORICOCHIAMATELOGMODIFICHE
                                                                                                                                                                                        SqlSelect = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatorePrimaAssegnazione, SIDAppoggioOperatorePrimaAssegnazione, SIDOperatoreDiServizio)

                                                                                                                                                                                        'Creo il comando
                                                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                                                        'Definisco il blocco
                                                                                                                                                                                        NumeroBlocco = 25

                                                                                                                                                                                        Try

                                                                                                                                                                                            'Eseguo la query
                                                                                                                                                                                            Cmd.ExecuteNonQuery()

                                                                                                                                                                                        Catch ex As Exception

                                                                                                                                                                                            ' A failure on the first-assigner row also undoes
                                                                                                                                                                                            ' the first-assignment date row inserted just before
                                                                                                                                                                                            ' it.
                                                                                                                                                                                            Sw_Errore = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                                    ' The current assignment date is logged when the
                                                                                                                                                                                    ' stored value differs from the time just written.
                                                                                                                                                                                    ' DATA_DUMMY stands for a previous NULL.
                                                                                                                                                                                    If AppoggioDataAssegnazioneCorrente <> DataOdierna Then

                                                                                                                                                                                        'Creo l'istruzione di insert sullo STORICOCHIAMATELOGMODIFICHE
                                                                                                                                                                                        SqlSelect = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataAssegnazioneCorrente, AppoggioDataAssegnazioneCorrente, DataOdierna)

                                                                                                                                                                                        'Creo il comando
                                                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                                                        'Definisco il blocco
                                                                                                                                                                                        NumeroBlocco = 26

                                                                                                                                                                                        Try
                                                                                                                                                                                            'Eseguo la query
                                                                                                                                                                                            Cmd.ExecuteNonQuery()

                                                                                                                                                                                        Catch ex As Exception

                                                                                                                                                                                            ' A failure on the current-assignment date row, the
                                                                                                                                                                                            ' row written whenever the stored date differs from
                                                                                                                                                                                            ' DataOdierna.
                                                                                                                                                                                            Sw_Errore = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                                    ' A work date is logged only if one existed. Its new
                                                                                                                                                                                    ' value is DATA_DUMMY, matching the null written at
                                                                                                                                                                                    ' 1133.
                                                                                                                                                                                    If AppoggioDataLavorazioneCorrente <> DATA_DUMMY Then

                                                                                                                                                                                        'Creo l'istruzione di insert sullo STORICOCHIAMATELOGMODIFICHE
                                                                                                                                                                                        SqlSelect = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente, AppoggioDataLavorazioneCorrente, DATA_DUMMY)

                                                                                                                                                                                        'Creo il comando
                                                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                                                        'Definisco il blocco
                                                                                                                                                                                        NumeroBlocco = 27

                                                                                                                                                                                        Try

                                                                                                                                                                                            'Eseguo la query
                                                                                                                                                                                            Cmd.ExecuteNonQuery()

                                                                                                                                                                                        Catch ex As Exception

                                                                                                                                                                                            ' A failure on the work-date row, which is written
                                                                                                                                                                                            ' only for a ticket that had a work date.
                                                                                                                                                                                            Sw_Errore = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                                    ' Group changes are logged as Guid text, old value
                                                                                                                                                                                    ' first. Each level gets its own detail row under
                                                                                                                                                                                    ' the same change number.
                                                                                                                                                                                    If SIDAppoggioTipoGruppoSupporto1 <> SIDTipoGruppoSupporto1 Then

                                                                                                                                                                                        'Creo l'istruzione di insert sullo STORICOCHIAMATELOGMODIFICHE
                                                                                                                                                                                        SqlSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoGruppoSupporto1, SIDAppoggioTipoGruppoSupporto1.ToString, SIDTipoGruppoSupporto1.ToString)

                                                                                                                                                                                        'Creo il comando
                                                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                                                        'Definisco il blocco
                                                                                                                                                                                        NumeroBlocco = 28

                                                                                                                                                                                        Try

                                                                                                                                                                                            'Eseguo la query
                                                                                                                                                                                            Cmd.ExecuteNonQuery()

                                                                                                                                                                                        Catch ex As Exception

                                                                                                                                                                                            ' A failure on the level-1 group row. That row
                                                                                                                                                                                            ' exists only when a plain assignment moved level 1,
                                                                                                                                                                                            ' since the other variants keep the ticket's groups.
                                                                                                                                                                                            Sw_Errore = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                                    ' Level 2 follows the same rule: a row is written
                                                                                                                                                                                    ' only when the stored value differs from the one
                                                                                                                                                                                    ' now on the ticket.
                                                                                                                                                                                    If SIDAppoggioTipoGruppoSupporto2 <> SIDTipoGruppoSupporto2 Then

                                                                                                                                                                                        'Creo l'istruzione di insert sullo STORICOCHIAMATELOGMODIFICHE
                                                                                                                                                                                        SqlSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoGruppoSupporto2, SIDAppoggioTipoGruppoSupporto2.ToString, SIDTipoGruppoSupporto2.ToString)

                                                                                                                                                                                        'Creo il comando
                                                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                                                        'Definisco il blocco
                                                                                                                                                                                        NumeroBlocco = 29

                                                                                                                                                                                        Try

                                                                                                                                                                                            'Eseguo la query
                                                                                                                                                                                            Cmd.ExecuteNonQuery()

                                                                                                                                                                                        Catch ex As Exception

                                                                                                                                                                                            ' A failure on the level-2 group row ends with -1,
                                                                                                                                                                                            ' like every detail row, and leaves the later rows
                                                                                                                                                                                            ' unattempted.
                                                                                                                                                                                            Sw_Errore = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                                    ' The group row follows the same rule. For the
                                                                                                                                                                                    ' variants that copy the ticket's groups, none of
                                                                                                                                                                                    ' the three group rows is written.
                                                                                                                                                                                    If SIDAppoggioGruppoSupporto <> SIDGruppoSupporto Then

                                                                                                                                                                                        'Creo l'istruzione di insert sullo STORICOCHIAMATELOGMODIFICHE
                                                                                                                                                                                        SqlSelect = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDGruppoSupporto, SIDAppoggioGruppoSupporto.ToString, SIDGruppoSupporto.ToString)

                                                                                                                                                                                        'Creo il comando
                                                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                                                        'Definisco il blocco
                                                                                                                                                                                        NumeroBlocco = 30

                                                                                                                                                                                        Try

                                                                                                                                                                                            'Eseguo la query
                                                                                                                                                                                            Cmd.ExecuteNonQuery()

                                                                                                                                                                                        Catch ex As Exception

                                                                                                                                                                                            ' A failure on the group row stops the chain before
                                                                                                                                                                                            ' the assignee and assigner rows.
                                                                                                                                                                                            Sw_Errore = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                                    ' The assignee is logged as raw binaries. An empty
                                                                                                                                                                                    ' binary stands for nobody on either side.
                                                                                                                                                                                    If BinaryToString(AppoggioOperatoreAssegnato) <> BinaryToString(SIDOperatoreAssegnato) Then

                                                                                                                                                                                        'Creo l'istruzione di insert sullo STORICOCHIAMATELOGMODIFICHE
                                                                                                                                                                                        SqlSelect = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatoreAssegnato, AppoggioOperatoreAssegnato, SIDOperatoreAssegnato)

                                                                                                                                                                                        'Creo il comando
                                                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                                                        'Definisco il blocco
                                                                                                                                                                                        NumeroBlocco = 31

                                                                                                                                                                                        Try

                                                                                                                                                                                            'Eseguo la query
                                                                                                                                                                                            Cmd.ExecuteNonQuery()

                                                                                                                                                                                        Catch ex As Exception

                                                                                                                                                                                            ' A failure on the assignee row, the row written
                                                                                                                                                                                            ' whenever the operator changes, including a change
                                                                                                                                                                                            ' to or from nobody.
                                                                                                                                                                                            Sw_Errore = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                                    ' The assigner is logged when it changes to the
                                                                                                                                                                                    ' caller. The old value is the one read at 464,
                                                                                                                                                                                    ' Nothing when the column was NULL.
                                                                                                                                                                                    If BinaryToString(SIDAppoggioOperatoreAssegnazione) <> BinaryToString(SIDOperatoreDiServizio) Then

                                                                                                                                                                                        'Creo l'istruzione di insert sullo STORICOCHIAMATELOGMODIFICHE
                                                                                                                                                                                        SqlSelect = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatoreAssegnazione, SIDAppoggioOperatoreAssegnazione, SIDOperatoreDiServizio)

                                                                                                                                                                                        'Creo il comando
                                                                                                                                                                                        Cmd = New SqlCommand(SqlSelect, Cnn)
                                                                                                                                                                                        Cmd.Transaction = Trn

                                                                                                                                                                                        'Definisco il blocco
                                                                                                                                                                                        NumeroBlocco = 32

                                                                                                                                                                                        Try

                                                                                                                                                                                            'Eseguo la query
                                                                                                                                                                                            Cmd.ExecuteNonQuery()

                                                                                                                                                                                        Catch ex As Exception

                                                                                                                                                                                            ' A failure on the assigner row, the last detail
                                                                                                                                                                                            ' row. When it succeeds, only the message step
                                                                                                                                                                                            ' remains before the commit.
                                                                                                                                                                                            Sw_Errore = True
                                                                                                                                                                                            Ritorno = -1
                                                                                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & ex.Message
                                                                                                                                                                                            Pipe.Send(StringaErrore.ToString)

                                                                                                                                                                                        End Try

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                            End If

                                                                                                                                                                        End If

                                                                                                                                                                    Else

                                                                                                                                                                        ' Raising Sw_Errore makes the block at 1741 skip the
                                                                                                                                                                        ' messages and roll back. Ritorno stays -94.
                                                                                                                                                                        Sw_Errore = True

                                                                                                                                                                        'Imposto il parametro di ritorno
                                                                                                                                                                        Ritorno = -94

                                                                                                                                                                    End If

                                                                                                                                                                End If

                                                                                                                                                                ' Messages are sent while the transaction is still
                                                                                                                                                                ' open, after every write has succeeded and before
                                                                                                                                                                ' the commit. A failure to send does not roll
                                                                                                                                                                ' anything back.
                                                                                                                                                                If Not Sw_Errore Then

                                                                                                                                                                    'Invio i messaggi relativi all'assegnazione
                                                                                                                                                                    miaMail = New OggettoMail(Cnn, Trn, SIDOrganizzazione)

                                                                                                                                                                    ' The arguments are the values read before the
                                                                                                                                                                    ' update: the state before assignment, the previous
                                                                                                                                                                    ' current-assignment date (DATA_DUMMY when there was
                                                                                                                                                                    ' none), the name of the previous assigner and the
                                                                                                                                                                    ' name of the previous assignee. They are not the
                                                                                                                                                                    ' values just written.
                                                                                                                                                                    If miaMail.InviaMessaggi_TicketAssegnazioneAOperatore(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatoChiamataImpostata, AppoggioDataAssegnazioneCorrente, NomeOperatoreAssegnazione, NomeOperatoreAssegnato, TestoWorkinfo, SwPublic) Then
                                                                                                                                                                        'Imposto il parametro di ritorno
                                                                                                                                                                        Ritorno = 2 'Commit con messaggi inviati
                                                                                                                                                                    Else
                                                                                                                                                                        'Messaggi non inviati
                                                                                                                                                                        Ritorno = 20
                                                                                                                                                                    End If

                                                                                                                                                                    ' Both mail outcomes reach this commit. Ritorno 2
                                                                                                                                                                    ' tells the caller the messages went out, and 20
                                                                                                                                                                    ' tells it the assignment is stored but the messages
                                                                                                                                                                    ' were not sent.
                                                                                                                                                                    Trn.Commit()

                                                                                                                                                                Else

                                                                                                                                                                    ' Ritorno was already set by -94 or by the failing
                                                                                                                                                                    ' log block, so this rollback does not set it again.
                                                                                                                                                                    Trn.Rollback()

                                                                                                                                                                End If

                                                                                                                                                            Else

                                                                                                                                                                ' The work-note insert failed. The rollback also
                                                                                                                                                                ' undoes the ticket update and the period close, and
                                                                                                                                                                ' the call ends with -1.
                                                                                                                                                                Trn.Rollback()

                                                                                                                                                                'Imposto il parametro di ritorno
                                                                                                                                                                Ritorno = -1

                                                                                                                                                            End If

                                                                                                                                                        Else

                                                                                                                                                            ' The period close failed. The rollback undoes the
                                                                                                                                                            ' ticket update, and the call ends with -1.
                                                                                                                                                            Trn.Rollback()

                                                                                                                                                            'Imposto il parametro di ritorno
                                                                                                                                                            Ritorno = -1

                                                                                                                                                        End If

                                                                                                                                                    Else

                                                                                                                                                        ' A request that passed every check but runs outside
                                                                                                                                                        ' the work server still ends here, with its update
                                                                                                                                                        ' undone.
                                                                                                                                                        Trn.Rollback()

                                                                                                                                                        'Imposto il parametro di ritorno
                                                                                                                                                        Ritorno = -302

                                                                                                                                                    End If

                                                                                                                                                Else

                                                                                                                                                    ' The ticket update failed. No other write had
                                                                                                                                                    ' happened, and the call ends with -1.
                                                                                                                                                    Trn.Rollback()

                                                                                                                                                    'Imposto il parametro di ritorno
                                                                                                                                                    Ritorno = -1

                                                                                                                                                End If

                                                                                                                                            Else

                                                                                                                                                ' Nothing would change: same groups, no earlier
                                                                                                                                                ' current assignment and the same operator.
                                                                                                                                                Trn.Rollback()

                                                                                                                                                'Imposto il parametro di ritorno
                                                                                                                                                Ritorno = -93

                                                                                                                                            End If

                                                                                                                                        Else

                                                                                                                                            ' The target operator is in the group, but the
                                                                                                                                            ' caller's membership query found no row.
                                                                                                                                            Trn.Rollback()

                                                                                                                                            'Imposto il parametro di ritorno
                                                                                                                                            Ritorno = -276

                                                                                                                                        End If

                                                                                                                                    Else

                                                                                                                                        ' Reading the caller's membership failed, so the
                                                                                                                                        ' call ends with -1.
                                                                                                                                        Trn.Rollback()

                                                                                                                                        'Imposto il parametro di ritorno
                                                                                                                                        Ritorno = -1

                                                                                                                                    End If

                                                                                                                                Else

                                                                                                                                    ' No membership row was found for the target
                                                                                                                                    ' operator. The rollback runs before Ritorno is
                                                                                                                                    ' chosen, and nothing had been written.
                                                                                                                                    Trn.Rollback()

                                                                                                                                    'Imposto il parametro di ritorno
                                                                                                                                    If NomeProcedura = TipoProcedura.SPChiamataAssegnaAMe Then

                                                                                                                                        If BinaryToString(SIDOperatoreAssegnato) <> BinaryToString(SIDOperatoreDiServizio) Then
                                                                                                                                            ' For assign-to-me the two codes separate a target
                                                                                                                                            ' that is not the caller (-101) from a caller who is
                                                                                                                                            ' not in the group (-277).
                                                                                                                                            Ritorno = -101
                                                                                                                                        Else
                                                                                                                                            Ritorno = -277
                                                                                                                                        End If

                                                                                                                                    Else

                                                                                                                                        ' For every type other than assign-to-me, a missing
                                                                                                                                        ' membership row gives -277.
                                                                                                                                        Ritorno = -277

                                                                                                                                    End If

                                                                                                                                End If

                                                                                                                            Else

                                                                                                                                ' Reading the target operator's membership failed,
                                                                                                                                ' so the call ends with -1.
                                                                                                                                Trn.Rollback()

                                                                                                                                'Imposto il parametro di ritorno
                                                                                                                                Ritorno = -1

                                                                                                                            End If

                                                                                                                        Else

                                                                                                                            ' The group is neither authorised for the ticket's
                                                                                                                            ' problem types nor covered by the fallback. The
                                                                                                                            ' fallback needs both the default authorisation and
                                                                                                                            ' a requested group equal to the ticket's real
                                                                                                                            ' group.
                                                                                                                            Trn.Rollback()

                                                                                                                            'Imposto il parametro di ritorno
                                                                                                                            Ritorno = -228

                                                                                                                        End If

                                                                                                                    Else

                                                                                                                        ' The group authorisation query failed, so the call
                                                                                                                        ' ends with -1.
                                                                                                                        Trn.Rollback()

                                                                                                                        'Imposto il parametro di ritorno
                                                                                                                        Ritorno = -1

                                                                                                                    End If

                                                                                                                Else

                                                                                                                    ' Level 2 failed both the explicit authorisation and
                                                                                                                    ' the fallback. Example: the function returned False
                                                                                                                    ' and the default authorisation was True, but the
                                                                                                                    ' requested level 2 differs from the ticket's real
                                                                                                                    ' level 2.
                                                                                                                    Trn.Rollback()

                                                                                                                    'Imposto il parametro di ritorno
                                                                                                                    Ritorno = -227

                                                                                                                End If

                                                                                                            Else

                                                                                                                ' The level-2 authorisation query failed, so the
                                                                                                                ' call ends with -1.
                                                                                                                Trn.Rollback()

                                                                                                                'Imposto il parametro di ritorno
                                                                                                                Ritorno = -1

                                                                                                            End If

                                                                                                        Else

                                                                                                            ' Level 1 failed both tests. This also covers the
                                                                                                            ' case where TipiGruppoSupporto1 had no matching row
                                                                                                            ' and the flag kept its False start value.
                                                                                                            Trn.Rollback()

                                                                                                            'Imposto il parametro di ritorno
                                                                                                            Ritorno = -226

                                                                                                        End If

                                                                                                    Else

                                                                                                        ' The level-1 authorisation query failed, so the
                                                                                                        ' call ends with -1.
                                                                                                        Trn.Rollback()

                                                                                                        'Imposto il parametro di ritorno
                                                                                                        Ritorno = -1

                                                                                                    End If

                                                                                                Else

                                                                                                    ' The default-authorisation query failed, so the
                                                                                                    ' call ends with -1.
                                                                                                    Trn.Rollback()

                                                                                                    'Imposto il parametro di ritorno
                                                                                                    Ritorno = -1

                                                                                                End If

                                                                                            Else

                                                                                                Trn.Rollback()

                                                                                                'Imposto il parametro di ritorno
                                                                                                Ritorno = -51

                                                                                            End If

                                                                                        Else

                                                                                            ' The group existence query failed, so the call ends
                                                                                            ' with -1.
                                                                                            Trn.Rollback()

                                                                                            'Imposto il parametro di ritorno
                                                                                            Ritorno = -1

                                                                                        End If

                                                                                    Else

                                                                                        Trn.Rollback()

                                                                                        'Imposto il parametro di ritorno
                                                                                        Ritorno = -188

                                                                                    End If

                                                                                Else

                                                                                    ' The level-2 existence query failed, so the call
                                                                                    ' ends with -1.
                                                                                    Trn.Rollback()

                                                                                    'Imposto il parametro di ritorno
                                                                                    Ritorno = -1

                                                                                End If

                                                                            Else

                                                                                Trn.Rollback()

                                                                                'Imposto il parametro di ritorno
                                                                                Ritorno = -187

                                                                            End If

                                                                        Else

                                                                            ' The level-1 existence query failed, so the call
                                                                            ' ends with -1.
                                                                            Trn.Rollback()

                                                                            'Imposto il parametro di ritorno
                                                                            Ritorno = -1

                                                                        End If

                                                                    Else

                                                                        ' The ticket is under one of the two suspensions
                                                                        ' tested. No hierarchy check has run yet.
                                                                        Trn.Rollback()

                                                                        'Imposto il parametro di ritorno
                                                                        Ritorno = -95

                                                                    End If

                                                                Else

                                                                    ' This is the stored-time test from 617 failing.
                                                                    Trn.Rollback()

                                                                    'Imposto il parametro di ritorno
                                                                    Ritorno = -96

                                                                End If

                                                            Else

                                                                ' The FNTicketObject query failed, so the call ends
                                                                ' with -1.
                                                                Trn.Rollback()

                                                                'Imposto il parametro di ritorno
                                                                Ritorno = -1

                                                            End If

                                                        Else

                                                            ' The ticket's state before the change is not among
                                                            ' the open states listed in the test.
                                                            Trn.Rollback()

                                                            'Imposto il parametro di ritorno
                                                            Ritorno = -363

                                                        End If

                                                    Else

                                                        ' No ticket row matched the four key values.
                                                        Trn.Rollback()

                                                        'Imposto il parametro di ritorno
                                                        Ritorno = -86

                                                    End If

                                                Else

                                                    ' The ticket query failed, so the call ends with -1.
                                                    Trn.Rollback()

                                                    'Imposto il parametro di ritorno
                                                    Ritorno = -1

                                                End If

                                            Else

                                                ' This server is not the organisation's home server
                                                ' and HomeServer is not blank.
                                                Trn.Rollback()

                                                'Imposto il parametro di ritorno
                                                Ritorno = -6

                                            End If

                                        Else

                                            ' No organisation row matched SIDOrganizzazione.
                                            Trn.Rollback()

                                            'Imposto il parametro di ritorno
                                            Ritorno = -5

                                        End If

                                    Else

                                        ' The organisation query failed, so the call ends with -1.
                                        Trn.Rollback()

                                        'Imposto il parametro di ritorno
                                        Ritorno = -1

                                    End If

                                Else

                                    ' While LanleRix is marked as updating, no assignment is
                                    ' accepted.
                                    Trn.Rollback()

                                    'Imposto il parametro di ritorno
                                    Ritorno = -4

                                End If

                            Else

                                ' Reading Configurazione failed, so the call ends with -1.
                                Trn.Rollback()

                                'Imposto il valore di ritorno
                                Ritorno = -1

                            End If

                        Else

                            ' A licence mismatch gives -3 before any LanleRix table is read.
                            Trn.Rollback()

                            'Imposto il valore di ritorno
                            Ritorno = -3

                        End If

                    Else

                        ' LX001 raised an error, so the call ends with -1.
                        Trn.Rollback()

                        'Termino correttamente con errore
                        Ritorno = -1

                    End If

                Else

                    ' The LX001 command could not be created, so the call ends with -1.
                    Trn.Rollback()

                    'Termino correttamente con errore
                    Ritorno = -1

                End If

            Else

                ' The first query failed before any reader was opened. The rollback ends a
                ' transaction that holds no writes, and the call returns -1.
                Trn.Rollback()

                Ritorno = -1

            End If

        Catch exGenerale As Exception

            'Invio la segnalazione riguardante il messaggio
            StringaErrore = "[" & NomeProcedura.ToString & " - 0000 - LP: " & Right("0000" & NumeroBlocco.ToString, 4) & "] - " & exGenerale.Message
            ' The text carries 0000 and, after "LP:", the last block number set. An exception
            ' thrown while reading the ticket row, such as a NULL problem type, is reported as
            ' "[SPChiamataAssegna - 0000 - LP: 0006] - " followed by the exception message.
            ' Ritorno becomes -1 here, whatever an earlier step had stored.
            Pipe.Send(StringaErrore.ToString)

            'Effettuo il Rollback della transazione logica
            If Rdr IsNot Nothing AndAlso Not Rdr.IsClosed Then Rdr.Close()
            ' Trn is Nothing only when the failure came before BeginTransaction returned. In that
            ' case the error is reported without a rollback.
            If Trn IsNot Nothing Then
                Trn.Rollback()
            End If

            'Imposto il parametro di ritorno
            Ritorno = -1

        Finally
            ' Dispose runs whenever Cnn was created, on success, refusal and exception alike. By
            ' then any transaction has already been committed or rolled back.
            If Not Cnn Is Nothing Then Cnn.Dispose()
        End Try

    End Sub

#End Region

End Class
