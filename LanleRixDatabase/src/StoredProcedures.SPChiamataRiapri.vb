Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures
    Inherits Object

    ''' <summary>
    ''' Reopens one closed ticket, identified by SIDOrganizzazione, SIDTipoChiamata,
    ''' AnnoRiferimento and NumeroChiamata. All reads and writes run in one transaction on the
    ''' context connection. Every refusal or failure rolls it back; only a fully recorded
    ''' reopening is committed. Ritorno is 23 in probe mode, 2 when the ticket is reopened and
    ''' mails were sent, 20 when it is reopened but the mails were not sent, and negative
    ''' otherwise (-1 for a failed statement or an unexpected exception). StringaErrore gets
    ''' text only when a statement or the routine throws, and the same text is sent to the
    ''' client through SqlContext.Pipe.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPChiamataRiapri(<Out()> ByRef Ritorno As SqlInt32, _
                                       <Out()> ByRef StringaErrore As SqlString, _
                                       ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                       ByVal SIDOrganizzazione As SqlGuid, _
                                       ByVal SIDTipoChiamata As SqlGuid, _
                                       ByVal AnnoRiferimento As SqlInt16, _
                                       ByVal NumeroChiamata As SqlInt32, _
                                       ByVal SwIgnoraScadenzaTempo As SqlBoolean, _
                                       <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
                                       ByVal SwPublic As SqlBoolean)
        ' Tipo.ToString gives the enum member name that prefixes every error text. Tipo is
        ' also passed to LX001 as @I_P03.
        Dim Tipo As TipoProcedura = TipoProcedura.SPChiamataRiapri 'da modificare ad ogni nuova stored
        ' One command variable is rebuilt for every statement. Each new SqlCommand must be given
        ' TransLocale again, because a command on a connection with an open transaction fails
        ' without it.
        Dim CDP As SqlClient.SqlCommand = Nothing
        ' Opened on the context connection and closed in Finally, whichever path the routine
        ' takes.
        Dim ConnessioneLocale As SqlClient.SqlConnection = Nothing
        ' The single transaction for every read, update and insert below. Each branch at the end
        ' of the nesting finishes with a Commit or a Rollback on it.
        Dim TransLocale As SqlClient.SqlTransaction = Nothing
        ' A single reader variable is reused. Each reader is closed in its With block before
        ' the next command runs.
        Dim rLoc As SqlClient.SqlDataReader = Nothing
        ' Holds @I_P03 for LX001.
        Dim Param As SqlClient.SqlParameter
        ' Holds @I_P01, set from AnnoCorrente.
        Dim Param01 As SqlClient.SqlParameter
        ' Holds @I_P02, set from MeseCorrente.
        Dim Param02 As SqlClient.SqlParameter
        ' Despite the name, it carries each LX001 parameter name in turn, the three inputs as well
        ' as the output.
        Dim NomeOutputParameter As String
        ' Column position for the positional reads. It is reset to 0 before each row is read, so
        ' it must advance exactly once per select-list column.
        Dim Contatore As Integer
        ' The @O_P04 output of LX001. Its value becomes LongReturn after ExecuteNonQuery.
        Dim ParamOut_PROGRESSIVOMESSAGGIO As SqlClient.SqlParameter
        ' Created only after every earlier step succeeded, on the same connection and transaction,
        ' so whatever it reads or writes falls under the same commit or rollback.
        Dim OggettoMailServer As OggettoMail
        ' Result of InviaMessaggi_TicketRiapertura. It chooses between Ritorno 2 and 20 and
        ' nothing else.
        Dim MailInviate As Boolean
        ' The single instant used for the LX001 inputs and check and for every date this procedure
        ' writes.
        Dim StructTempo As Date
        Dim AnnoCorrente As Integer
        Dim MeseCorrente As Integer
        ' Stays False: nothing in this method assigns it again.
        Dim SwControllaOperatore As Boolean = False
        ' Holds the LX001 output for the comparison with the year-derived value.
        Dim LongReturn As Integer
        ' Number of the step last started. It appears in each step's error text and, after an
        ' unexpected exception, after LP:.
        Dim Step_word As Short = 0
        ' Set to the caller's login name, or to an empty string when the column cannot be read.
        Dim WordLetta As String
        ' Declared as 86 bytes, but the ticket read replaces the whole array with the column value
        ' or with Nothing, so that size does not survive into the log rows.
        Dim SIDOperatoreAssegnato(85) As Byte
        ' True means the reopening window has not yet expired. Only the two DateAdd tests set
        ' it, and it stays False when the window is over.
        Dim TicketScadutoPerTempo As Boolean = False
        ' Starts True so that an empty Configurazione table counts as under update and is
        ' refused with -4.
        Dim SwSistemaInAggiornamento As Boolean = True
        ' Stored trimmed and upper-cased, the same form given to the organisation's server
        ' columns, so the equality tests below compare like with like.
        Dim ServerName As String = ""
        Dim ValoreSidOperatore(85) As Byte
        ' Sends each error text to the client as a message, alongside the StringaErrore output
        ' parameter.
        Dim oPipe As Microsoft.SqlServer.Server.SqlPipe = SqlContext.Pipe
        ' Reused for the text of every SQL statement. Values are concatenated into it, except the
        ' work note, which is bound as a parameter.
        Dim stringa As String
        ' Starts False and is only ever set to True. Once a step fails, every later step is
        ' skipped and the path ends in a rollback.
        Dim TracciatoGenerato As Boolean

        '---------------------------
        Dim SIDOrganizzazioneLetta As System.Guid
        ' Key of the contract whose row holds the reopening settings when the ticket has a
        ' supplier.
        Dim SIDContratto As System.Guid
        ' GUID_NULLO here, from a NULL column, selects the organisation's reopening rules instead
        ' of a contract's and decides between -345 and -346 on refusal.
        Dim SIDFornitoreSupporto As System.Guid
        ' SIDGruppoSupporto and the two SIDTipoGruppoSupporto values are copied unchanged into
        ' both status log rows written after the update.
        Dim SIDGruppoSupporto As System.Guid
        Dim SIDTipoGruppoSupporto1 As System.Guid
        Dim SIDTipoGruppoSupporto2 As System.Guid
        Dim SIDPostazioneContatto As System.Guid
        ' GUID_NULLO stands for no value throughout. NULL GUID columns are read as it, and
        ' reopening resets the three solution types to it.
        Dim SIDTipoSoluzione1 As System.Guid = GUID_NULLO
        Dim SIDTipoSoluzione2 As System.Guid = GUID_NULLO
        Dim SIDTipoSoluzione3 As System.Guid = GUID_NULLO
        Dim DataModifica As DateTime
        ' DATA_DUMMY marks a missing date. NULL date columns are read as it;
        ' DataAssegnazioneCorrente equal to it selects the first kind of log row;
        ' DataValutazione equal to it skips the evaluation field logs.
        Dim DataChiusura As DateTime = DATA_DUMMY
        ' The closing operator's login name from suser_sname. It is passed only to the mails and
        ' is not logged.
        Dim OperatoreChiusura As String = ""
        ' Old solution note. It is logged and mailed, and it is empty when the column was NULL.
        Dim NoteSoluzione As String = ""
        Dim DataValutazione As DateTime = DATA_DUMMY
        ' The evaluating operator's login name, used only for the mails.
        Dim OperatoreValutazione As String = ""
        ' Old score. It is logged only when DataValutazione was set, and it is always passed to
        ' the mails.
        Dim Valutazione As Byte = 0
        Dim NoteValutazione As String = ""
        ' Raw SID bytes of the closing operator, used as the old value in its field log.
        Dim SIDOperatoreChiusura As Byte()
        ' Raw SID bytes of the evaluating operator, logged only when DataValutazione was set.
        Dim SIDOperatoreValutazione As Byte()
        ' The status read back after the update. Comparing it with OldStatoChiamata decides
        ' whether the second status log row and the status field log are written.
        Dim StatoChiamata As StatusChiamata
        '------------- per tracciatura evento riapertura chiamata ----------------
        Dim OldStatoChiamata As StatusChiamata = StatusChiamata.INDEFINITO
        ' A blank value or one equal to ServerName lets the reopening run on this server; anything
        ' else gives -6.
        Dim HomeServer As String = ""
        ' Decides which operator columns the first status log row gets.
        Dim DataAssegnazioneCorrente As DateTime = DATA_DUMMY
        ' Must equal ServerName for the suspension row to be written. On any other server the
        ' reopening is refused with -129.
        Dim TicketServerSospensione As String = ""
        ' Read before the update. The suspension row is numbered from it plus one.
        Dim UltimoProgressivoSospensione As Integer = 0
        ' Read before any log write. The two status log rows take it plus 1 and plus 2.
        Dim UltimoProgressivoLogStatoEAssegnazioni As Integer = 0
        ' Must equal ServerName when logging is on. Otherwise the reopening is refused with -94.
        Dim TicketServerModifica As String = ""
        ' Advanced by one in memory when logging is on, then stored by the update and used as the
        ' number of every modification log row.
        Dim UltimoProgressivoModifica As Integer = 0
        ' Settings from the organisation and contract rows; they keep False or 0 when no row
        ' is read.
        Dim AttivaLogChiamate As Boolean
        ' Organisation rule for tickets without a supplier: whether they may be reopened at all.
        Dim ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate As Boolean
        ' Minutes after DataChiusura during which a ticket without a supplier may still be
        ' reopened.
        Dim ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente As Int16
        ' Contract rule for tickets with a supplier. It shares the prefix of the organisation
        ' setting, but its value comes from Contratti.
        Dim ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamateContratti As Boolean
        ' Contract minutes for the same reopening window.
        Dim MinutiPerRiaperturaChiamataUtenteContratti As Int16
        '------------------------------------------------------------------------------
        Try
            ' Probe mode returns 23 before any connection or transaction is opened, so nothing
            ' is read or changed.
            If SwTestaDirittiEsecuzione = True Then
                ' Cleared so that the caller gets a defined output in probe mode.
                StringaErrore = ""
                Ritorno = 23 'servirà quando verra testato in C#

                ' Exit Sub still runs Finally, which finds ConnessioneLocale still Nothing and
                ' closes nothing.
                Exit Sub
            End If

            '************************* INIZIO ROUTINE ******************************
            Ritorno = 0
            ' One timestamp serves the whole reopening: DataModifica on the ticket, the work
            ' note, the reactivation date, the second log row and the header row. It is also
            ' the limit for the DataModifica check, so all these values match exactly.
            StructTempo = DateTime.Now
            ' Only the day of the month goes in here: day times MOLTIPLICATORE, then Mod
            ' DIVISORE1, since * binds tighter than Mod. The result is used only as @I_P01 for
            ' LX001.
            AnnoCorrente = (DatePart(DateInterval.Day, StructTempo) * MOLTIPLICATORE Mod DIVISORE1)
            ' Month times MOLTIPLICATORE, then Mod DIVISORE2; used only as @I_P02 for LX001.
            MeseCorrente = (DatePart(DateInterval.Month, StructTempo) * MOLTIPLICATORE Mod DIVISORE2)
            ' The context connection runs in the caller's session, so @@servername and
            ' original_login() below describe this server and the caller. Only one reader can
            ' be open on it at a time.
            ConnessioneLocale = New SqlClient.SqlConnection("context connection=true")
            ' Open and BeginTransaction run while Step_word is still 0, so an exception here is
            ' reported as LP: 0000.
            ConnessioneLocale.Open()
            'modifiche premesse----------------------------
            TransLocale = ConnessioneLocale.BeginTransaction

            ' One round trip reads the server name, which is compared with HomeServer,
            ' TicketServerSospensione and TicketServerModifica. It also reads the caller's
            ' login SID, written as the operator of every change made here.
            stringa = "select @@servername, suser_sid(original_login()), original_login()"

            ' The query takes no parameters: it reads only server and session functions.
            CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
            ' Required even for this read, as for every command on a connection with an open
            ' transaction.
            CDP.Transaction = TransLocale

            ' Step 1 covers the server and login read.
            Step_word = 1
            Try
                ' Every step follows this pattern. The exception is caught, TracciatoGenerato
                ' is set, and StringaErrore becomes "[SPChiamataRiapri - 0001] - message".
                ' Right pads Step_word to four digits, so step 27 gives 0027. The text is sent
                ' to the client, and the If that follows takes the rollback branch.
                rLoc = CDP.ExecuteReader
            Catch ex As Exception
                TracciatoGenerato = True
                StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                oPipe.Send(StringaErrore.ToString)
            End Try
            ' True only when step 1 threw. In that case the matching Else at the very end rolls
            ' back with -1.
            If TracciatoGenerato = False Then
                With rLoc
                    ' With no row, ServerName stays empty and ValoreSidOperatore keeps its
                    ' zero-filled 86-byte array.
                    If .HasRows Then
                        ' Only the first row is used, and the query returns a single row.
                        .Read()
                        ' A NULL @@servername would make GetString throw and end in the outer
                        ' Catch with -1.
                        ServerName = .GetString(0).Trim.ToUpper
                        Try
                            ' A NULL SID cannot become a byte array, so the fixed binary value
                            ' in the Catch is used instead.
                            ValoreSidOperatore = .GetValue(1)
                        Catch e As Exception
                            ' This fixed value then acts as the caller's operator in every write
                            ' below.
                            ValoreSidOperatore = StringToBinary("0x010100000000000512000000")
                        End Try

                        Try
                            ' The login name is read with a guard, so a failure here only leaves
                            ' it blank.
                            WordLetta = .GetString(2).Trim
                        Catch e As Exception
                            WordLetta = ""
                        End Try
                    End If
                    ' The reader must be closed before the next command runs on this
                    ' connection.
                    .Close()
                End With
                'fine premesse----------------------------

                Step_word = 2
                Try
                    ' LX001 gets the two derived values and Tipo, and returns @O_P04. The
                    ' reopening continues only when that output matches the year-derived value
                    ' checked below.
                    CDP = New SqlClient.SqlCommand("LX001", ConnessioneLocale)
                    ' Calls LX001 by name with typed parameters rather than as SQL text.
                    CDP.CommandType = CommandType.StoredProcedure
                    CDP.Transaction = TransLocale
                Catch ex As Exception
                    TracciatoGenerato = True
                    StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                    oPipe.Send(StringaErrore.ToString)
                End Try
                If TracciatoGenerato = False Then

                    ' Each parameter is added as SqlDbType.Int and then given its value and
                    ' direction separately.
                    NomeOutputParameter = "@I_P01"
                    Param01 = CDP.Parameters.Add(NomeOutputParameter, SqlDbType.Int)
                    Param01.Value = AnnoCorrente
                    Param01.Direction = ParameterDirection.Input

                    NomeOutputParameter = "@I_P02"
                    Param02 = CDP.Parameters.Add(NomeOutputParameter, SqlDbType.Int)
                    Param02.Value = MeseCorrente
                    Param02.Direction = ParameterDirection.Input

                    NomeOutputParameter = "@I_P03"
                    Param = CDP.Parameters.Add(NomeOutputParameter, SqlDbType.Int)
                    ' The Int parameter receives the underlying number of Tipo.
                    Param.Value = Tipo
                    Param.Direction = ParameterDirection.Input

                    NomeOutputParameter = "@O_P04"
                    ParamOut_PROGRESSIVOMESSAGGIO = CDP.Parameters.Add(NomeOutputParameter, SqlDbType.Int)
                    ' No value is set here, because LX001 fills it.
                    ParamOut_PROGRESSIVOMESSAGGIO.Direction = ParameterDirection.Output

                    ' Step 3 is the execution, kept apart from step 2, which only builds the
                    ' command.
                    Step_word = 3
                    Try
                        ' No result set is expected; only the output parameter is used.
                        CDP.ExecuteNonQuery()
                    Catch ex As Exception
                        TracciatoGenerato = True
                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                        oPipe.Send(StringaErrore.ToString)
                    End Try
                    If TracciatoGenerato = False Then
                        ' CInt throws on a NULL output parameter, which ends in the outer
                        ' Catch with -1.
                        LongReturn = CInt(ParamOut_PROGRESSIVOMESSAGGIO.Value)
                        ' This reads as (Year * MOLTIPLICATORE) Mod DIVISORECORRETTO, since *
                        ' binds tighter than Mod. Any other value returned by LX001 rolls back
                        ' with -3.
                        If LongReturn = DatePart(DateInterval.Year, StructTempo) * MOLTIPLICATORE Mod DIVISORECORRETTO Then
                            ' Only the first row of Configurazione is read. InAggiornamento
                            ' True gives -4; a NULL makes GetBoolean throw and ends with -1.
                            stringa = "select InAggiornamento from Configurazione"

                            CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                            CDP.Transaction = TransLocale

                            ' Step 4 is the Configurazione read.
                            Step_word = 4
                            Try
                                rLoc = CDP.ExecuteReader
                            Catch ex As Exception
                                TracciatoGenerato = True
                                StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                oPipe.Send(StringaErrore.ToString)
                            End Try
                            If TracciatoGenerato = False Then
                                With rLoc
                                    If .HasRows Then
                                        .Read()
                                        SwSistemaInAggiornamento = .GetBoolean(0)
                                    Else
                                        SwSistemaInAggiornamento = True
                                    End If
                                    .Close()
                                End With

                                If Not SwSistemaInAggiornamento Then

                                    'Non è in aggiornamento if start
                                    If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
                                        ' Reset so that a missing Organizzazioni row fails the
                                        ' comparison below and gives -5.
                                        SIDOrganizzazioneLetta = GUID_NULLO
                                        ' This select order fixes the positions read through
                                        ' Contatore: the key, the three server names, then the
                                        ' logging flag and the two rules for tickets without a
                                        ' supplier.
                                        stringa = "select SIDOrganizzazione, HomeServer, TicketServerModifica, TicketServerSospensione, AttivaLogChiamate,"
                                        stringa = stringa & "   ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate,"
                                        stringa = stringa & "   ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente"
                                        stringa = stringa & " from Organizzazioni"
                                        ' SqlGuid.ToString produces the hyphenated text form
                                        ' that SQL Server converts to uniqueidentifier inside
                                        ' the quotes.
                                        stringa = stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                        CDP.Transaction = TransLocale

                                        ' Step 5 is the organisation read.
                                        Step_word = 5
                                        Try
                                            rLoc = CDP.ExecuteReader
                                        Catch ex As Exception
                                            TracciatoGenerato = True
                                            StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                            oPipe.Send(StringaErrore.ToString)
                                        End Try
                                        If TracciatoGenerato = False Then
                                            With rLoc
                                                If .HasRows Then
                                                    .Read()
                                                    ' Columns are read by position, so these indexes
                                                    ' must follow the order of the select list.
                                                    ' GetBoolean and GetInt16 throw on NULL, which ends
                                                    ' with -1.
                                                    Contatore = 0
                                                    SIDOrganizzazioneLetta = .GetGuid(Contatore)
                                                    Contatore += 1
                                                    ' The literal index 1 equals Contatore at this
                                                    ' point, so the sequence stays in step.
                                                    HomeServer = .GetString(1).Trim.ToUpper
                                                    Contatore += 1
                                                    ' A NULL in any of the three server columns makes
                                                    ' GetString throw and ends with -1.
                                                    TicketServerModifica = .GetString(Contatore).Trim.ToUpper
                                                    Contatore += 1
                                                    TicketServerSospensione = .GetString(Contatore).Trim.ToUpper
                                                    Contatore += 1
                                                    AttivaLogChiamate = .GetBoolean(Contatore)
                                                    Contatore += 1
                                                    ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate = .GetBoolean(Contatore)
                                                    Contatore += 1
                                                    ' Read as a 16-bit value, so the column must be
                                                    ' smallint. Any other type throws and ends with -1.
                                                    ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente = .GetInt16(Contatore)
                                                End If
                                                .Close()
                                            End With
                                            If SIDOrganizzazioneLetta = SIDOrganizzazione Then
                                                ' Runs only on the organisation's home server, or on
                                                ' any server when HomeServer is blank. Both sides
                                                ' are trimmed and upper-cased, so case does not
                                                ' matter. Otherwise the reopening is rolled back
                                                ' with -6.
                                                If HomeServer = ServerName Or Trim(HomeServer) = "" Then
                                                    ' Reset again so that a missing ticket row gives
                                                    ' -86.
                                                    SIDOrganizzazioneLetta = GUID_NULLO
                                                    ' The select list has 26 columns, from
                                                    ' SIDOrganizzazione to UltimoProgressivoModifica,
                                                    ' and the Contatore reads below run from 0 to 25 in
                                                    ' the same order.
                                                    stringa = "select SIDOrganizzazione, DataModifica, SIDPostazioneContatto,"
                                                    stringa = stringa & "   SIDFornitoreSupporto, SIDContratto, DataAssegnazioneCorrente,"
                                                    stringa = stringa & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                    stringa = stringa & "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, DataChiusura,"
                                                    ' suser_sname turns each stored operator SID into a
                                                    ' login name for the mails. A NULL result is read as
                                                    ' an empty string.
                                                    stringa = stringa & "   SIDOperatoreChiusura, suser_sname(SIDOperatoreChiusura), NoteSoluzione,"
                                                    stringa = stringa & "   DataValutazione, SIDOperatoreValutazione, suser_sname(SIDOperatoreValutazione), Valutazione, NoteValutazione,"
                                                    ' The current status is computed by FNTicketStatus
                                                    ' rather than read from a column. It becomes
                                                    ' OldStatoChiamata, both for the closed-state test
                                                    ' and for the logs.
                                                    stringa = stringa & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
                                                    stringa = stringa & "   UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoSospensione, UltimoProgressivoModifica"
                                                    stringa = stringa & "   from StoricoChiamate"
                                                    ' The key values are concatenated into the text: the
                                                    ' GUIDs in quotes, the year and the number as bare
                                                    ' numerals.
                                                    stringa = stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                    stringa = stringa & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                    stringa = stringa & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                    stringa = stringa & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                    CDP.Transaction = TransLocale

                                                    ' Step 6 is the ticket read.
                                                    Step_word = 6
                                                    Try
                                                        rLoc = CDP.ExecuteReader
                                                    Catch ex As Exception
                                                        TracciatoGenerato = True
                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                        oPipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    If TracciatoGenerato = False Then

                                                        With rLoc
                                                            ' Each nullable column is guarded, so NULL becomes
                                                            ' GUID_NULLO, DATA_DUMMY, an empty string or
                                                            ' Nothing. SIDPostazioneContatto, the status and the
                                                            ' three counters have no guard, so a NULL in any of
                                                            ' them ends with -1. Contatore must follow the order
                                                            ' of the select list above.
                                                            If .HasRows Then
                                                                .Read()
                                                                Contatore = 0
                                                                SIDOrganizzazioneLetta = .GetGuid(Contatore)
                                                                Contatore += 1
                                                                Try
                                                                    DataModifica = .GetDateTime(Contatore)
                                                                Catch ex As Exception
                                                                    ' Nothing for a Date is DateTime.MinValue, which
                                                                    ' always passes the DataModifica < StructTempo test.
                                                                    DataModifica = Nothing
                                                                End Try
                                                                Contatore += 1
                                                                SIDPostazioneContatto = .GetGuid(Contatore)
                                                                Contatore += 1
                                                                Try
                                                                    SIDFornitoreSupporto = .GetGuid(Contatore)
                                                                Catch ex As Exception
                                                                    SIDFornitoreSupporto = GUID_NULLO
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    SIDContratto = .GetGuid(Contatore)
                                                                Catch ex As Exception
                                                                    SIDContratto = GUID_NULLO
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    DataAssegnazioneCorrente = .GetDateTime(Contatore)
                                                                Catch ex As Exception
                                                                    DataAssegnazioneCorrente = DATA_DUMMY
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    SIDTipoGruppoSupporto1 = .GetGuid(Contatore)
                                                                Catch ex As Exception
                                                                    SIDTipoGruppoSupporto1 = GUID_NULLO
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    SIDTipoGruppoSupporto2 = .GetGuid(Contatore)
                                                                Catch ex As Exception
                                                                    SIDTipoGruppoSupporto2 = GUID_NULLO
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    SIDGruppoSupporto = .GetGuid(Contatore)
                                                                Catch ex As Exception
                                                                    SIDGruppoSupporto = GUID_NULLO
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    ' A NULL assigned operator leaves Nothing here, not
                                                                    ' the 86-byte array.
                                                                    SIDOperatoreAssegnato = .GetValue(Contatore)
                                                                Catch ex As Exception
                                                                    SIDOperatoreAssegnato = Nothing
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    SIDTipoSoluzione1 = .GetGuid(Contatore)
                                                                Catch ex As Exception
                                                                    SIDTipoSoluzione1 = GUID_NULLO
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    SIDTipoSoluzione2 = .GetGuid(Contatore)
                                                                Catch ex As Exception
                                                                    SIDTipoSoluzione2 = GUID_NULLO
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    SIDTipoSoluzione3 = .GetGuid(Contatore)
                                                                Catch ex As Exception
                                                                    SIDTipoSoluzione3 = GUID_NULLO
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    DataChiusura = .GetDateTime(Contatore)
                                                                Catch ex As Exception
                                                                    DataChiusura = DATA_DUMMY
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    ' GetValue returns a binary column as a byte array.
                                                                    ' A NULL comes back as DBNull, whose conversion to
                                                                    ' Byte() throws, so the Catch supplies the fallback.
                                                                    SIDOperatoreChiusura = .GetValue(Contatore)
                                                                Catch ex As Exception
                                                                    ' Fallback used only as the old value in the
                                                                    ' closing-operator field log.
                                                                    SIDOperatoreChiusura = StringToBinary("0x0")
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    ' The suser_sname result for the closing operator;
                                                                    ' empty when it is NULL.
                                                                    OperatoreChiusura = .GetString(Contatore).Trim
                                                                Catch ex As Exception
                                                                    OperatoreChiusura = ""
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    NoteSoluzione = .GetString(Contatore).Trim
                                                                Catch ex As Exception
                                                                    NoteSoluzione = ""
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    DataValutazione = .GetDateTime(Contatore)
                                                                Catch ex As Exception
                                                                    DataValutazione = DATA_DUMMY
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    SIDOperatoreValutazione = .GetValue(Contatore)
                                                                Catch ex As Exception
                                                                    SIDOperatoreValutazione = StringToBinary("0x0")
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    OperatoreValutazione = .GetString(Contatore).Trim
                                                                Catch ex As Exception
                                                                    OperatoreValutazione = ""
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    Valutazione = .GetByte(Contatore)
                                                                Catch ex As Exception
                                                                    ' Nothing for a Byte is 0, so a NULL evaluation is
                                                                    ' logged as 0.
                                                                    Valutazione = Nothing
                                                                End Try
                                                                Contatore += 1
                                                                Try
                                                                    NoteValutazione = .GetString(Contatore).Trim
                                                                Catch ex As Exception
                                                                    NoteValutazione = ""
                                                                End Try
                                                                Contatore += 1
                                                                ' GetByte does not convert types, so FNTicketStatus
                                                                ' must return tinyint. Any other type, or NULL, ends
                                                                ' in the outer Catch with -1.
                                                                OldStatoChiamata = .GetByte(Contatore)
                                                                Contatore += 1
                                                                ' These three counters must be non-NULL int columns.
                                                                ' The next status-log, suspension and modification
                                                                ' numbers are all derived from them.
                                                                UltimoProgressivoLogStatoEAssegnazioni = .GetInt32(Contatore)
                                                                Contatore += 1
                                                                UltimoProgressivoSospensione = .GetInt32(Contatore)
                                                                Contatore += 1
                                                                ' Last column of the list; Contatore is 25 here.
                                                                UltimoProgressivoModifica = .GetInt32(Contatore)
                                                            End If
                                                            ' Closed before the contract query, since the update
                                                            ' and all inserts below run on this same connection.
                                                            .Close()
                                                        End With

                                                        ' A ticket missing for this organisation gives -86.
                                                        If SIDOrganizzazioneLetta = SIDOrganizzazione Then
                                                            ' And binds tighter than Or, so this reads (Not
                                                            ' SwControllaOperatore) Or (SwControllaOperatore And
                                                            ' same SID). SwControllaOperatore is always False
                                                            ' here, so the test always passes and -101 is never
                                                            ' reached. Or and And do not short-circuit, so both
                                                            ' BinaryToSQLString calls still run on every call,
                                                            ' including when SIDOperatoreAssegnato was left as
                                                            ' Nothing.
                                                            If Not SwControllaOperatore Or SwControllaOperatore And Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato) = Funzioni_di_conversione.BinaryToSQLString(ValoreSidOperatore) Then
                                                                ' Only the four closed states can be reopened; any
                                                                ' other state gives -363.
                                                                If OldStatoChiamata = StatusChiamata.CHIUSA Or OldStatoChiamata = StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE Or OldStatoChiamata = StatusChiamata.CHIUSA_APPROVATA Or OldStatoChiamata = StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE Then
                                                                    'recuperiamo i parametri che controllano se è possibile o meno riaprire la chiamata
                                                                    If SIDFornitoreSupporto <> GUID_NULLO Then
                                                                        ' The Contratti row is matched on organisation,
                                                                        ' supplier and contract, and only its first row is
                                                                        ' read.
                                                                        stringa = "select ConsentiRiaperturaChiamate, MinutiPerRiaperturaChiamataUtente"
                                                                        stringa = stringa & " from Contratti"
                                                                        stringa = stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                        stringa = stringa & "   and SIDFornitore = '" & SIDFornitoreSupporto.ToString & "'"
                                                                        ' The contract is matched on organisation, supplier
                                                                        ' and contract. With no matching row, both settings
                                                                        ' keep False and 0, and the reopening is refused
                                                                        ' with -346.
                                                                        stringa = stringa & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                                                    Else
                                                                        ' With no supplier, a constant one-row result keeps
                                                                        ' this step uniform. Its False and 0 are read into
                                                                        ' the contract variables, but the rule test that
                                                                        ' follows uses the organisation settings in this
                                                                        ' case.
                                                                        stringa = "select cast(0 as bit) as ConsentiRiaperturaChiamate,"
                                                                        stringa = stringa & "  cast(0 as smallint) as MinutiPerRiaperturaChiamataUtente"
                                                                    End If
                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                    CDP.Transaction = TransLocale
                                                                    ' Step 7 reads the reopening rule.
                                                                    Step_word = 7
                                                                    Try
                                                                        rLoc = CDP.ExecuteReader
                                                                    Catch ex As Exception
                                                                        TracciatoGenerato = True
                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                        oPipe.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If TracciatoGenerato = False Then
                                                                        With rLoc
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                Contatore = 0
                                                                                ' Read with GetBoolean and then GetInt16, so
                                                                                ' ConsentiRiaperturaChiamate must be bit and the
                                                                                ' minutes column smallint. The casts in the constant
                                                                                ' query give the same types.
                                                                                ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamateContratti = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                MinutiPerRiaperturaChiamataUtenteContratti = .GetInt16(Contatore)
                                                                            End If
                                                                            .Close()
                                                                        End With

                                                                        'verifichiamo se l'utente può riaprire o meno il ticket
                                                                        If SIDFornitoreSupporto = GUID_NULLO And ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate Or SIDFornitoreSupporto <> GUID_NULLO And ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamateContratti Then
                                                                            'verifichiamo se il tempo utile per la riapertura è passato o meno
                                                                            If SIDFornitoreSupporto = GUID_NULLO Then
                                                                                ' TicketScadutoPerTempo becomes True only while the
                                                                                ' window is still open. For example, DataChiusura
                                                                                ' 10:00 plus 30 minutes gives 10:30, so a call at
                                                                                ' 10:20 sets it and a call at 10:31 leaves it False.
                                                                                ' With 0 minutes the limit equals DataChiusura, so
                                                                                ' the flag stays False for any ticket closed in the
                                                                                ' past. Now() is read again here, slightly later
                                                                                ' than StructTempo.
                                                                                If DateAdd(DateInterval.Minute, ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente, DataChiusura) > Now() Then
                                                                                    'il tempo è OK
                                                                                    TicketScadutoPerTempo = True
                                                                                End If
                                                                            Else
                                                                                ' Same test using the contract's minutes. When no
                                                                                ' Contratti row matched, the minutes stay 0, but the
                                                                                ' flag check above has already refused such a ticket
                                                                                ' with -346.
                                                                                If DateAdd(DateInterval.Minute, MinutiPerRiaperturaChiamataUtenteContratti, DataChiusura) > Now() Then
                                                                                    'il tempo è OK
                                                                                    TicketScadutoPerTempo = True
                                                                                End If
                                                                            End If
                                                                            'aumentiamo il progressivo delle modifiche solo per lo storico
                                                                            If AttivaLogChiamate Then
                                                                                ' The counter is advanced only in memory. The update
                                                                                ' below writes it, and it becomes the
                                                                                ' ProgressivoModifica of the header row and of every
                                                                                ' field-change row. For example, 12 becomes 13 and
                                                                                ' all rows of this reopening carry 13. With
                                                                                ' AttivaLogChiamate False, the update writes back
                                                                                ' the unchanged value.
                                                                                UltimoProgressivoModifica += 1
                                                                            End If

                                                                            ' A ticket whose DataModifica equals or follows
                                                                            ' StructTempo is refused with -96.
                                                                            If DataModifica < StructTempo Then
                                                                                'riapriamo la chiamata solo se richiesto esplicitamente, oppure il tempo è ancora OK
                                                                                If TicketScadutoPerTempo Or SwIgnoraScadenzaTempo = True Then
                                                                                    ' Clears every closing and evaluation field and
                                                                                    ' attributes the change to the caller at
                                                                                    ' StructTempo.
                                                                                    stringa = "update StoricoChiamate"
                                                                                    ' The WHERE below uses the same key as the ticket
                                                                                    ' read, so the update touches the row that was just
                                                                                    ' checked.
                                                                                    stringa = stringa & " set DataChiusura = null,"
                                                                                    stringa = stringa & "   SIDOperatoreChiusura = null,"
                                                                                    ' The three solution types become GUID_NULLO text
                                                                                    ' rather than NULL, matching how a NULL is read back
                                                                                    ' as GUID_NULLO.
                                                                                    stringa = stringa & "   SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "',"
                                                                                    stringa = stringa & "   SIDTipoSoluzione2 = '" & GUID_NULLO.ToString & "',"
                                                                                    stringa = stringa & "   SIDTipoSoluzione3 = '" & GUID_NULLO.ToString & "',"
                                                                                    stringa = stringa & "   NoteSoluzione = null,"
                                                                                    ' The evaluation fields are cleared whether or not
                                                                                    ' DataValutazione was set; only their field logs
                                                                                    ' depend on it.
                                                                                    stringa = stringa & "   DataValutazione = null,"
                                                                                    stringa = stringa & "   Valutazione = null,"
                                                                                    stringa = stringa & "   NoteValutazione = null,"
                                                                                    stringa = stringa & "   SIDOperatoreValutazione = null,"
                                                                                    ' Completion is fixed at 95. Its field log records
                                                                                    ' 100 as the old value, which is written as a
                                                                                    ' constant and not read from the ticket.
                                                                                    stringa = stringa & "   PercentualeCompletamento = 95,"
                                                                                    stringa = stringa & "   DataModifica = " & TimeToSQLString(StructTempo) & ","
                                                                                    stringa = stringa & "   SIDOperatoreModifica = " & BinaryToSQLString(ValoreSidOperatore) & ","
                                                                                    ' The column is incremented by SQL itself, while the
                                                                                    ' suspension row below is numbered from the value
                                                                                    ' read earlier plus one. For example, 3 read here
                                                                                    ' makes the column 4 and gives the new row
                                                                                    ' ProgressivoSospensione 4.
                                                                                    stringa = stringa & "   UltimoProgressivoSospensione = UltimoProgressivoSospensione + 1,"
                                                                                    ' Written whether or not logging is active; without
                                                                                    ' logging it is the value read from the ticket.
                                                                                    stringa = stringa & "   UltimoProgressivoModifica = " & UltimoProgressivoModifica.ToString
                                                                                    stringa = stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                    stringa = stringa & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                    stringa = stringa & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                    stringa = stringa & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                    CDP.Transaction = TransLocale

                                                                                    ' Step 8 is the update.
                                                                                    Step_word = 8
                                                                                    Try
                                                                                        ' The affected row count is not checked. The key was
                                                                                        ' matched in step 6 within the same transaction.
                                                                                        CDP.ExecuteNonQuery()
                                                                                    Catch ex As Exception
                                                                                        TracciatoGenerato = True
                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                        oPipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    ' From here on, any failure also undoes the update
                                                                                    ' above, since every statement shares TransLocale.
                                                                                    If TracciatoGenerato = False Then
                                                                                        'la riapertura è avvenuta correttamente, tracciamo tutto
                                                                                        'sospensione ticket
                                                                                        If TicketServerSospensione.Trim.ToUpper = ServerName.Trim.ToUpper Then

                                                                                            ' Written only on the suspension server, and
                                                                                            ' regardless of AttivaLogChiamate, so the closed
                                                                                            ' period is always kept as one suspension of the
                                                                                            ' ticket.
                                                                                            stringa = "insert into StoricoChiamatePeriodiSospensione"
                                                                                            stringa = stringa & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                                                                            stringa = stringa & " ProgressivoSospensione,"
                                                                                            stringa = stringa & " SIDSospensione,"
                                                                                            stringa = stringa & " DataSospensione,"
                                                                                            stringa = stringa & " DataRiattivazione,"
                                                                                            stringa = stringa & " SIDOperatoreSospensione,"
                                                                                            stringa = stringa & " SIDOperatoreRiattivazione)"
                                                                                            stringa = stringa & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                            stringa = stringa & "'" & SIDTipoChiamata.ToString & "',"
                                                                                            stringa = stringa & AnnoRiferimento.ToString & ","
                                                                                            stringa = stringa & NumeroChiamata.ToString & ","
                                                                                            ' Must match the value the update above stored in
                                                                                            ' UltimoProgressivoSospensione: read 3, and both the
                                                                                            ' column and this row get 4.
                                                                                            stringa = stringa & (UltimoProgressivoSospensione + 1).ToString & ","
                                                                                            ' The row is marked with the constant
                                                                                            ' GUID_SOSPENSIONE_RIAPERTURA_TICKET as its
                                                                                            ' SIDSospensione.
                                                                                            stringa = stringa & "'" & GUID_SOSPENSIONE_RIAPERTURA_TICKET.ToString & "',"
                                                                                            ' The closed period is stored as a suspension from
                                                                                            ' DataChiusura to StructTempo, with the caller as
                                                                                            ' both suspending and reactivating operator. A NULL
                                                                                            ' DataChiusura arrives here as DATA_DUMMY.
                                                                                            stringa = stringa & Funzioni_di_conversione.TimeToSQLString(DataChiusura) & ","
                                                                                            stringa = stringa & Funzioni_di_conversione.TimeToSQLString(StructTempo) & ","
                                                                                            stringa = stringa & Funzioni_di_conversione.BinaryToSQLString(ValoreSidOperatore) & ","
                                                                                            stringa = stringa & Funzioni_di_conversione.BinaryToSQLString(ValoreSidOperatore) & ")"

                                                                                            CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                            CDP.Transaction = TransLocale

                                                                                            ' Step 9 writes the suspension row.
                                                                                            Step_word = 9
                                                                                            Try
                                                                                                CDP.ExecuteNonQuery()
                                                                                            Catch ex As Exception
                                                                                                TracciatoGenerato = True
                                                                                                StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                oPipe.Send(StringaErrore.ToString)
                                                                                            End Try

                                                                                            ' When step 9 fails, control goes to the -1 Else
                                                                                            ' placed after the work-note and mail block.
                                                                                            If TracciatoGenerato = False Then
                                                                                                'workInfo
                                                                                                If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
                                                                                                    ' The test above repeats the earlier work-note
                                                                                                    ' check, which has already refused a NULL or blank
                                                                                                    ' note with -387, so this insert always runs when it
                                                                                                    ' is reached.
                                                                                                    stringa = "insert into StoricoChiamateWorkLog"
                                                                                                    stringa = stringa & " (SIDOrganizzazione,"
                                                                                                    stringa = stringa & " SIDTipoChiamata,"
                                                                                                    stringa = stringa & " AnnoRiferimento,"
                                                                                                    stringa = stringa & " NumeroChiamata,"
                                                                                                    stringa = stringa & " DataCreazione,"
                                                                                                    stringa = stringa & " SIDUnico,"
                                                                                                    stringa = stringa & " TestoWorkInfo,"
                                                                                                    stringa = stringa & " SwPublic,"
                                                                                                    stringa = stringa & " SIDOperatoreCreazione)"
                                                                                                    stringa = stringa & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                    stringa = stringa & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                    stringa = stringa & AnnoRiferimento.ToString & ","
                                                                                                    stringa = stringa & NumeroChiamata.ToString & ","
                                                                                                    ' DataCreazione is StructTempo, the same instant as
                                                                                                    ' DataModifica on the ticket.
                                                                                                    stringa = stringa & Funzioni_di_conversione.TimeToSQLString(StructTempo) & ","
                                                                                                    ' Each note gets a new SIDUnico.
                                                                                                    stringa = stringa & "'" & System.Guid.NewGuid().ToString & "',"
                                                                                                    ' The note is bound as a parameter, so quote
                                                                                                    ' characters in it reach TestoWorkInfo unchanged.
                                                                                                    stringa = stringa & "@TestoWorkInfo,"
                                                                                                    ' ToSqlByte turns True into 1 and False into 0.
                                                                                                    stringa = stringa & SwPublic.ToSqlByte.ToString & ","
                                                                                                    stringa = stringa & Funzioni_di_conversione.BinaryToSQLString(ValoreSidOperatore) & ")"

                                                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                    CDP.Transaction = TransLocale
                                                                                                    ' AddWithValue infers the parameter type from the
                                                                                                    ' .NET string.
                                                                                                    CDP.Parameters.AddWithValue("@TestoWorkInfo", TestoWorkinfo.ToString)

                                                                                                    ' Step 10 writes the work note.
                                                                                                    Step_word = 10
                                                                                                    Try
                                                                                                        CDP.ExecuteNonQuery()
                                                                                                    Catch ex As Exception
                                                                                                        TracciatoGenerato = True
                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                        oPipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                End If
                                                                                                ' When step 10 fails, the logs and mails are skipped
                                                                                                ' and control ends in the -1 Else after this block.
                                                                                                If TracciatoGenerato = False Then
                                                                                                    'aggiornamento contatore log stato e assegnazioni
                                                                                                    If AttivaLogChiamate Then
                                                                                                        ' Log rows are written only on the server named in
                                                                                                        ' TicketServerModifica. Elsewhere the reopening is
                                                                                                        ' rolled back with -94.
                                                                                                        If TicketServerModifica.Trim.ToUpper = ServerName.Trim.ToUpper Then

                                                                                                            stringa = "update StoricoChiamate"
                                                                                                            ' The counter is stored before the insert that uses
                                                                                                            ' the same number. For example, a counter of 7
                                                                                                            ' becomes 8 and the row below gets Progressivo 8.
                                                                                                            stringa = stringa & " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString
                                                                                                            stringa = stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                            stringa = stringa & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                            stringa = stringa & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                            stringa = stringa & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                            CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                            CDP.Transaction = TransLocale

                                                                                                            ' Step 11 advances the first status-log counter.
                                                                                                            Step_word = 11
                                                                                                            Try
                                                                                                                CDP.ExecuteNonQuery()
                                                                                                            Catch ex As Exception
                                                                                                                TracciatoGenerato = True
                                                                                                                StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                oPipe.Send(StringaErrore.ToString)
                                                                                                            End Try
                                                                                                            If TracciatoGenerato = False Then

                                                                                                                ' This is the first status log row. Its Progressivo
                                                                                                                ' equals the value stored in step 11.
                                                                                                                stringa = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                stringa = stringa & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                stringa = stringa & "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                                stringa = stringa & "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                stringa = stringa & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                stringa = stringa & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                stringa = stringa & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                stringa = stringa & AnnoRiferimento.ToString & ","
                                                                                                                stringa = stringa & NumeroChiamata.ToString & ","
                                                                                                                stringa = stringa & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString & ","
                                                                                                                ' The first log row depends on
                                                                                                                ' DataAssegnazioneCorrente. If it is DATA_DUMMY (the
                                                                                                                ' column was NULL), the row gets APERTA_ASSEGNATA
                                                                                                                ' with no operator and the caller as modifier.
                                                                                                                ' Otherwise it gets
                                                                                                                ' APERTA_ASSEGNATA_RIASSEGNATA_OPERATORE, with the
                                                                                                                ' assigned operator as both assignee and modifier.
                                                                                                                ' Either way the row is dated DataChiusura, not
                                                                                                                ' StructTempo.
                                                                                                                If DataAssegnazioneCorrente = DATA_DUMMY Then
                                                                                                                    stringa = stringa & CByte(StatusChiamata.APERTA_ASSEGNATA).ToString & ","
                                                                                                                    stringa = stringa & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                    stringa = stringa & "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                    stringa = stringa & "'" & SIDGruppoSupporto.ToString & "',"
                                                                                                                    ' This branch records no assigned operator.
                                                                                                                    stringa = stringa & "null,"
                                                                                                                    stringa = stringa & Funzioni_di_conversione.TimeToSQLString(DataChiusura) & ","
                                                                                                                    stringa = stringa & Funzioni_di_conversione.BinaryToSQLString(ValoreSidOperatore) & ")"
                                                                                                                Else
                                                                                                                    ' This branch also writes APERTA_ASSEGNATA. It
                                                                                                                    ' differs from the branch above only in the assignee
                                                                                                                    ' and modifier columns.
                                                                                                                    stringa = stringa & CByte(StatusChiamata.APERTA_ASSEGNATA).ToString & ","
                                                                                                                    stringa = stringa & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                    stringa = stringa & "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                    stringa = stringa & "'" & SIDGruppoSupporto.ToString & "',"
                                                                                                                    stringa = stringa & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato) & ","
                                                                                                                    stringa = stringa & Funzioni_di_conversione.TimeToSQLString(DataChiusura) & ","
                                                                                                                    stringa = stringa & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato) & ")"
                                                                                                                End If
                                                                                                                CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                CDP.Transaction = TransLocale

                                                                                                                ' Step 12 writes the first status log row.
                                                                                                                Step_word = 12
                                                                                                                Try
                                                                                                                    CDP.ExecuteNonQuery()
                                                                                                                Catch ex As Exception
                                                                                                                    TracciatoGenerato = True
                                                                                                                    ' Unlike most step handlers, this one also sets
                                                                                                                    ' Ritorno to -1.
                                                                                                                    Ritorno = -1
                                                                                                                    StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                    oPipe.Send(StringaErrore.ToString)
                                                                                                                End Try
                                                                                                            Else
                                                                                                                ' Step 11 failed. Ritorno becomes -1, and
                                                                                                                ' TracciatoGenerato is already True.
                                                                                                                Ritorno = -1
                                                                                                            End If

                                                                                                            ' This is read after the update, so it is the status
                                                                                                            ' of the reopened ticket. The second log row and the
                                                                                                            ' status field log are written only when it differs
                                                                                                            ' from OldStatoChiamata. The call also runs when the
                                                                                                            ' previous insert failed; that case is then handled
                                                                                                            ' by the test below with -1.
                                                                                                            StatoChiamata = Tran_LeggiStatoChiamata(ConnessioneLocale, TransLocale, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                                                                                                            If Not TracciatoGenerato Then
                                                                                                                If OldStatoChiamata <> StatoChiamata Then
                                                                                                                    stringa = "update StoricoChiamate"
                                                                                                                    ' The second log row takes the read counter plus 2.
                                                                                                                    ' For example, 7 read earlier gives rows 8 and 9 and
                                                                                                                    ' leaves the stored counter at 9. When the status
                                                                                                                    ' did not change, the counter stays at 8.
                                                                                                                    stringa = stringa & " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioni + 2).ToString
                                                                                                                    stringa = stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                                    stringa = stringa & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                                    stringa = stringa & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                                    stringa = stringa & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                    CDP.Transaction = TransLocale

                                                                                                                    ' Step 13 advances the status-log counter a second
                                                                                                                    ' time.
                                                                                                                    Step_word = 13
                                                                                                                    Try
                                                                                                                        CDP.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        TracciatoGenerato = True
                                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                        oPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                    If TracciatoGenerato = False Then
                                                                                                                        stringa = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                                        stringa = stringa & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                                        stringa = stringa & "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                                        stringa = stringa & "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                                        stringa = stringa & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                        stringa = stringa & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                        stringa = stringa & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                        stringa = stringa & AnnoRiferimento.ToString & ","
                                                                                                                        stringa = stringa & NumeroChiamata.ToString & ","
                                                                                                                        stringa = stringa & (UltimoProgressivoLogStatoEAssegnazioni + 2).ToString & ","
                                                                                                                        ' The status in this row comes from FNTicketStatus
                                                                                                                        ' inside the insert, so it is the value after
                                                                                                                        ' reopening. The row is dated StructTempo and
                                                                                                                        ' attributed to the caller.
                                                                                                                        stringa = stringa & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                                        stringa = stringa & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                        stringa = stringa & AnnoRiferimento.ToString & ","
                                                                                                                        stringa = stringa & NumeroChiamata.ToString & "),"
                                                                                                                        stringa = stringa & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                                        stringa = stringa & "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                                        stringa = stringa & "'" & SIDGruppoSupporto.ToString & "',"
                                                                                                                        ' The assignee column takes the assigned operator as
                                                                                                                        ' it was read from the ticket.
                                                                                                                        stringa = stringa & Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreAssegnato) & ","
                                                                                                                        stringa = stringa & Funzioni_di_conversione.TimeToSQLString(StructTempo) & ","
                                                                                                                        stringa = stringa & Funzioni_di_conversione.BinaryToSQLString(ValoreSidOperatore) & ")"
                                                                                                                        CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                        CDP.Transaction = TransLocale

                                                                                                                        ' Step 14 writes the second status log row.
                                                                                                                        Step_word = 14
                                                                                                                        Try
                                                                                                                            CDP.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            TracciatoGenerato = True
                                                                                                                            Ritorno = -1
                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                            oPipe.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                    Else
                                                                                                                        ' Step 13 failed, so the second row is not written.
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' Reached when step 11 or 12 failed.
                                                                                                                ' TracciatoGenerato is already True, so the header
                                                                                                                ' and field logs below are skipped.
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                            ' The StoricoChiamateLogModifiche header row is
                                                                                                            ' written first. Each field-change row after it uses
                                                                                                            ' the same UltimoProgressivoModifica, one row per
                                                                                                            ' cleared field.
                                                                                                            If TracciatoGenerato = False Then
                                                                                                                'aggiornamento contatore log modifiche chiamata
                                                                                                                stringa = "insert into StoricoChiamateLogModifiche"
                                                                                                                ' The header row carries only the ticket key, the
                                                                                                                ' modification number, and who made the change and
                                                                                                                ' when.
                                                                                                                stringa = stringa & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                                stringa = stringa & "   DataModifica, SIDOperatoreModifica)"
                                                                                                                stringa = stringa & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                                stringa = stringa & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                                stringa = stringa & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                                ' The Integer is turned into text by the string
                                                                                                                ' concatenation.
                                                                                                                stringa = stringa & UltimoProgressivoModifica & ","
                                                                                                                stringa = stringa & Funzioni_di_conversione.TimeToSQLString(StructTempo) & ","
                                                                                                                stringa = stringa & Funzioni_di_conversione.BinaryToSQLString(ValoreSidOperatore) & ")"

                                                                                                                CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                CDP.Transaction = TransLocale

                                                                                                                ' Step 15 writes the header row.
                                                                                                                Step_word = 15
                                                                                                                Try
                                                                                                                    CDP.ExecuteNonQuery()
                                                                                                                Catch ex As Exception
                                                                                                                    TracciatoGenerato = True
                                                                                                                    Ritorno = -1
                                                                                                                    StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                    oPipe.Send(StringaErrore.ToString)
                                                                                                                End Try
                                                                                                                ' A status field log is written only when the status
                                                                                                                ' actually changed; old and new values are logged as
                                                                                                                ' their byte numbers.
                                                                                                                If TracciatoGenerato = False AndAlso OldStatoChiamata <> StatoChiamata Then
                                                                                                                    'log modifica chiamata
                                                                                                                    stringa = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoStatusChiamata, CByte(OldStatoChiamata).ToString, CByte(StatoChiamata).ToString)

                                                                                                                    ' The text returned by FunzioniLogModifiche is run
                                                                                                                    ' as it is, and each call adds one field-change row.
                                                                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                    CDP.Transaction = TransLocale

                                                                                                                    ' Step 16 writes the status field log.
                                                                                                                    Step_word = 16
                                                                                                                    Try
                                                                                                                        CDP.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        TracciatoGenerato = True
                                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                        oPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                End If

                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    'log modifcia chiamata
                                                                                                                    stringa = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoPercentualeCompletamento, 100, 95)

                                                                                                                    ' The completion log is written on every reopening,
                                                                                                                    ' with no condition.
                                                                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                    CDP.Transaction = TransLocale

                                                                                                                    ' Step 17 writes the completion field log.
                                                                                                                    Step_word = 17
                                                                                                                    Try
                                                                                                                        CDP.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        TracciatoGenerato = True
                                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                        oPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                End If

                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    'log modifcia chiamata
                                                                                                                    stringa = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione1, SIDTipoSoluzione1.ToString, GUID_NULLO.ToString)

                                                                                                                    ' The three solution-type logs run without any
                                                                                                                    ' condition, so old and new values can both be
                                                                                                                    ' GUID_NULLO.
                                                                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                    CDP.Transaction = TransLocale

                                                                                                                    ' Step 18 logs the first solution type.
                                                                                                                    Step_word = 18
                                                                                                                    Try
                                                                                                                        CDP.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        TracciatoGenerato = True
                                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                        oPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                End If

                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    'log modifcia chiamata
                                                                                                                    stringa = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione2, SIDTipoSoluzione2.ToString, GUID_NULLO.ToString)

                                                                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                    CDP.Transaction = TransLocale

                                                                                                                    ' Step 19 logs the second solution type.
                                                                                                                    Step_word = 19
                                                                                                                    Try
                                                                                                                        CDP.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        TracciatoGenerato = True
                                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                        oPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                End If

                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    'log modifcia chiamata
                                                                                                                    stringa = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDTipoSoluzione3, SIDTipoSoluzione3.ToString, GUID_NULLO.ToString)

                                                                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                    CDP.Transaction = TransLocale

                                                                                                                    ' Step 20 logs the third solution type.
                                                                                                                    Step_word = 20
                                                                                                                    Try
                                                                                                                        CDP.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        TracciatoGenerato = True
                                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                        oPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                End If

                                                                                                                ' DataChiusura is logged even when it was
                                                                                                                ' DATA_DUMMY. The new value DATA_DUMMY stands for
                                                                                                                ' the NULL the update wrote.
                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    'log modifcia chiamata
                                                                                                                    stringa = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataChiusura, DataChiusura, DATA_DUMMY)

                                                                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                    CDP.Transaction = TransLocale

                                                                                                                    ' Step 21 logs the closing date.
                                                                                                                    Step_word = 21
                                                                                                                    Try
                                                                                                                        CDP.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        TracciatoGenerato = True
                                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                        oPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                End If

                                                                                                                ' Logs the old closing-operator bytes against
                                                                                                                ' Nothing, which stands for the NULL the update
                                                                                                                ' wrote.
                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    'log modifcia chiamata
                                                                                                                    stringa = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatoreChiusura, SIDOperatoreChiusura, Nothing)

                                                                                                                    CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                    CDP.Transaction = TransLocale

                                                                                                                    ' Step 22 logs the closing operator.
                                                                                                                    Step_word = 22
                                                                                                                    Try
                                                                                                                        CDP.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        TracciatoGenerato = True
                                                                                                                        StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                        oPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                End If

                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    ' An empty solution note is not logged.
                                                                                                                    If NoteSoluzione.Trim <> "" Then
                                                                                                                        'log modifcia chiamata
                                                                                                                        stringa = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoNoteSoluzione, NoteSoluzione, "")

                                                                                                                        ' Logs the old note against an empty new value.
                                                                                                                        CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                        CDP.Transaction = TransLocale

                                                                                                                        ' Step 23 logs the solution note.
                                                                                                                        Step_word = 23
                                                                                                                        Try
                                                                                                                            CDP.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            TracciatoGenerato = True
                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                            oPipe.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                    End If
                                                                                                                End If

                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    ' The date, operator and score of the evaluation are
                                                                                                                    ' logged only when DataValutazione was set. The
                                                                                                                    ' evaluation note has its own test below.
                                                                                                                    If DataValutazione <> DATA_DUMMY Then
                                                                                                                        'log modifcia chiamata
                                                                                                                        stringa = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataValutazione, DataValutazione, DATA_DUMMY)

                                                                                                                        CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                        CDP.Transaction = TransLocale

                                                                                                                        ' Step 24 logs the evaluation date.
                                                                                                                        Step_word = 24
                                                                                                                        Try
                                                                                                                            CDP.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            TracciatoGenerato = True
                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                            oPipe.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                    End If
                                                                                                                End If

                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    ' Uses the same DATA_DUMMY test as the evaluation
                                                                                                                    ' date above.
                                                                                                                    If DataValutazione <> DATA_DUMMY Then
                                                                                                                        'log modifcia chiamata
                                                                                                                        stringa = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatoreValutazione, SIDOperatoreValutazione, Nothing)

                                                                                                                        CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                        CDP.Transaction = TransLocale

                                                                                                                        ' Step 25 logs the evaluating operator.
                                                                                                                        Step_word = 25
                                                                                                                        Try
                                                                                                                            CDP.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            TracciatoGenerato = True
                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                            oPipe.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                    End If
                                                                                                                End If

                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    ' The score is logged as its number, 0 when it was
                                                                                                                    ' NULL.
                                                                                                                    If DataValutazione <> DATA_DUMMY Then
                                                                                                                        'log modifcia chiamata
                                                                                                                        stringa = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoValutazione, Valutazione.ToString, "")

                                                                                                                        CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                        CDP.Transaction = TransLocale

                                                                                                                        ' Step 26 logs the score.
                                                                                                                        Step_word = 26
                                                                                                                        Try
                                                                                                                            CDP.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            TracciatoGenerato = True
                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                            oPipe.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                    End If
                                                                                                                End If

                                                                                                                If TracciatoGenerato = False Then
                                                                                                                    ' An empty evaluation note is not logged.
                                                                                                                    If NoteValutazione.Trim <> "" Then
                                                                                                                        'log modifcia chiamata
                                                                                                                        stringa = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoNoteValutazione, NoteValutazione.ToString, "")

                                                                                                                        CDP = New SqlClient.SqlCommand(stringa, ConnessioneLocale)
                                                                                                                        CDP.Transaction = TransLocale

                                                                                                                        ' Step 27 logs the evaluation note and is the last
                                                                                                                        ' log step.
                                                                                                                        Step_word = 27
                                                                                                                        Try
                                                                                                                            CDP.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            TracciatoGenerato = True
                                                                                                                            StringaErrore = "[" & Tipo.ToString & " - " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
                                                                                                                            oPipe.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                    End If
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' Marks the path as failed, so the mails are skipped
                                                                                                                ' and the rollback runs with -1.
                                                                                                                TracciatoGenerato = True
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' Marks the path as failed, so the mails are skipped
                                                                                                            ' and the rollback keeps -94.
                                                                                                            TracciatoGenerato = True
                                                                                                            Ritorno = -94
                                                                                                        End If
                                                                                                    End If

                                                                                                    ' Mails are sent inside the transaction, before the
                                                                                                    ' commit, using the same connection and transaction.
                                                                                                    ' Their outcome only chooses between 2 and 20; a
                                                                                                    ' False result does not roll back the reopening.
                                                                                                    If TracciatoGenerato = False Then
                                                                                                        ' Reached either after every log step succeeded or
                                                                                                        ' with logging off, in which case steps 11 to 27
                                                                                                        ' never ran.
                                                                                                        MailInviate = False
                                                                                                        '#######################################################################################################
                                                                                                        'INVIO DELLE MAIL
                                                                                                        OggettoMailServer = New OggettoMail(ConnessioneLocale, TransLocale, SIDOrganizzazione)
                                                                                                        ' Receives the values read before the update (old
                                                                                                        ' status, solution types, notes, closing and
                                                                                                        ' evaluation data), not the cleared ones.
                                                                                                        MailInviate = OggettoMailServer.InviaMessaggi_TicketRiapertura(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, OldStatoChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione, DataChiusura, OperatoreChiusura, Valutazione, NoteValutazione, DataValutazione, OperatoreValutazione, TestoWorkinfo, SwPublic)
                                                                                                        '#######################################################################################################
                                                                                                        If MailInviate Then
                                                                                                            ' The ticket is reopened and the mails were sent.
                                                                                                            Ritorno = 2
                                                                                                        Else
                                                                                                            ' The ticket is reopened, but the mail call returned
                                                                                                            ' False.
                                                                                                            Ritorno = 20
                                                                                                        End If
                                                                                                        ' This is the only commit in the procedure. Every
                                                                                                        ' other path ends in a rollback.
                                                                                                        TransLocale.Commit()
                                                                                                        'modifiche parte finale-------------------------------

                                                                                                    Else
                                                                                                        ' Rollback only; Ritorno keeps the code set on the
                                                                                                        ' failing path, such as -94 when this is not the
                                                                                                        ' modification server.
                                                                                                        TransLocale.Rollback()
                                                                                                    End If
                                                                                                Else
                                                                                                    ' Step 10 failed, so the work note was not stored.
                                                                                                    TransLocale.Rollback()
                                                                                                    Ritorno = -1
                                                                                                End If
                                                                                            Else
                                                                                                ' Step 9 failed, so the suspension row was not
                                                                                                ' stored.
                                                                                                TransLocale.Rollback()
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else
                                                                                            ' The suspension row can be written only on
                                                                                            ' TicketServerSospensione. On any other server the
                                                                                            ' whole reopening, update included, is rolled back.
                                                                                            TransLocale.Rollback()
                                                                                            Ritorno = -129
                                                                                        End If
                                                                                    Else
                                                                                        ' Step 8, the update itself, failed.
                                                                                        TransLocale.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' The reopening window has passed and
                                                                                    ' SwIgnoraScadenzaTempo was not True. For example, a
                                                                                    ' ticket closed at 10:00 with 30 minutes allowed,
                                                                                    ' reopened at 10:40 without the override, ends here.
                                                                                    TransLocale.Rollback()
                                                                                    Ritorno = -348
                                                                                End If
                                                                            Else
                                                                                TransLocale.Rollback()
                                                                                Ritorno = -96
                                                                            End If
                                                                        Else
                                                                            TransLocale.Rollback()
                                                                            ' The code shows which rule refused the reopening:
                                                                            ' -345 for the organisation rule on a ticket without
                                                                            ' a supplier, -346 for the contract rule.
                                                                            If SIDFornitoreSupporto = GUID_NULLO Then
                                                                                Ritorno = -345
                                                                            Else
                                                                                Ritorno = -346
                                                                            End If
                                                                        End If
                                                                    Else
                                                                        ' Step 7 failed.
                                                                        TransLocale.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    TransLocale.Rollback()
                                                                    Ritorno = -363
                                                                End If
                                                            Else
                                                                TransLocale.Rollback()
                                                                Ritorno = -101
                                                            End If
                                                        Else
                                                            TransLocale.Rollback()
                                                            Ritorno = -86
                                                        End If
                                                    Else
                                                        ' Step 6 failed.
                                                        TransLocale.Rollback()
                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    TransLocale.Rollback()
                                                    Ritorno = -6 'questa eccezione può generarsi sempre in persistenza
                                                End If
                                            Else
                                                TransLocale.Rollback()
                                                Ritorno = -5   'se compare qualcosa anomalo, l'operatore sa che se ritenta, otterra lazione voluta
                                            End If
                                        Else
                                            ' Step 5 failed.
                                            TransLocale.Rollback()
                                            Ritorno = -1
                                        End If
                                    Else
                                        ' A NULL or blank TestoWorkinfo refuses the reopening
                                        ' before any organisation or ticket data is read.
                                        TransLocale.Rollback()
                                        Ritorno = -387
                                    End If
                                Else
                                    ' The Configurazione flag is set, or the table has no row.
                                    TransLocale.Rollback()
                                    Ritorno = -4
                                End If
                            Else
                                ' Step 4 failed.
                                TransLocale.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            ' LX001 returned a value other than the year-derived one.
                            TransLocale.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        ' Step 3 failed, so LX001 did not run.
                        TransLocale.Rollback()
                        Ritorno = -1
                    End If
                Else
                    ' Step 2 failed, so the LX001 command could not be built.
                    TransLocale.Rollback()
                    Ritorno = -1
                End If
            Else
                ' Step 1, the server and login read, failed.
                TransLocale.Rollback()
                Ritorno = -1
            End If

        Catch ex As Exception
            ' Catches anything not handled by a step, such as a NULL read by an unguarded
            ' getter. LP shows the last Step_word reached; for example, a failure while
            ' reading the ticket row gives "[SPChiamataRiapri - 0000 - LP: 0006] - message".
            StringaErrore = "[" & Tipo.ToString & " - 0000 - LP: " & Right("0000" & Step_word.ToString, 4) & "] - " & ex.Message
            oPipe.Send(StringaErrore.ToString)
            ' Closes a reader left open by an exception thrown while a row was being read, before
            ' the rollback runs.
            If Not rLoc Is Nothing AndAlso Not rLoc.IsClosed Then rLoc.Close()
            ' Nothing when the exception came before BeginTransaction, such as from Open.
            If TransLocale IsNot Nothing Then
                TransLocale.Rollback()
            End If
            ' Every unexpected exception ends with -1, whatever code an inner path had set before.
            Ritorno = -1
        Finally
            If ConnessioneLocale IsNot Nothing Then
                ' The context connection is closed on every path: success, refusal or exception.
                ConnessioneLocale.Close()
            End If
        End Try
        '************************* FINE ROUTINE ******************************

    End Sub
End Class
