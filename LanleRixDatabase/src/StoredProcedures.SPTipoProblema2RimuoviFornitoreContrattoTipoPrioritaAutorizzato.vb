' Deletes one row of TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati, but only after a
' fixed chain of checks that all run on one context connection inside one transaction. Each check
' is a command whose success branch holds the next one, so the delete is reached only while
' StoredError is still False and every earlier answer matched. Each step sets LivelloAnnidamento,
' catches its own command failure, builds a numbered message and drops into a rollback that
' returns -1. After the delete, the third-level types whose defaults are still authorized are
' counted again and compared with the count taken before it. Only equal counts commit; every
' refusal branch, and the outer Catch when a transaction exists, rolls back instead.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Removes one supplier, contract and priority authorization from a problem subtype
    ''' (TipiProblema2) inside one transaction on the context connection. Ritorno is 6 on commit and
    ''' 23 when only execute rights are probed. Each refused check rolls back with its own negative
    ''' code: -3 licence, -4 configuration updating, -5 organization, -6 home server, -7 system
    ''' subtype, -180 subtype, -49 contract priority, -183 authorization, -389 defaults would
    ''' change. Any SQL or runtime failure gives -1, with StringaErrore filled and sent to the pipe.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPTipoProblema2RimuoviFornitoreContrattoTipoPrioritàAutorizzato( _
                        <Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
                        <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                        ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                        ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                        ByVal SIDTipoProblema1 As SqlTypes.SqlGuid, _
                        ByVal SIDTipoProblema2 As SqlTypes.SqlGuid, _
                        ByVal SIDFornitore As SqlTypes.SqlGuid, _
                        ByVal SIDContratto As SqlTypes.SqlGuid, _
                        ByVal SIDPriorità As SqlTypes.SqlGuid)
        ' ToString gives the enum name used in every error message, while the numeric value is
        ' passed to LX001 as @I_P03.
        Const NomeSP As TipoProcedura = TipoProcedura.SPTipoProblema2RimuoviFornitoreContrattoTipoPrioritàAutorizzato
        ' Reused by every step: each step builds a new SqlCommand and assigns it here, so the
        ' object in this variable is always the one from the latest step.
        Dim oSqlCommand As SqlCommand = Nothing
        ' The pipe carries each error message back to the calling session in addition to
        ' StringaErrore, both from the step handlers and from the outer Catch.
        Dim oSqlPipe As SqlPipe = SqlContext.Pipe
        ' Declared outside the Try so the outer Catch can see it. It stays Nothing until
        ' BeginTransaction succeeds, which the Catch checks before rolling back.
        Dim oSqlTransaction As SqlTransaction = Nothing
        ' Declared outside the Try so the Finally block can dispose it on every exit, including
        ' the early return of a rights probe.
        Dim oSqlConnection As SqlConnection = Nothing
        ' Records the last step reached, so an error message shows where it failed. It stays 0 if
        ' the connection or transaction could not be opened.
        Dim LivelloAnnidamento As Short = 0
        ' Shared by all read steps. Each step closes it before the next command, and the outer
        ' Catch closes it if an exception left it open.
        Dim oDataReader As SqlDataReader = Nothing

        ' Sized 0 to 85, but step 1 assigns a whole new array, either the login SID or the
        ' fallback, so this size only remains when the first query returns no row.
        Dim VetoreAutorizzazioni(85) As Byte
        ' Filled only when the organization row is found. When it is not found the organization
        ' check fails first, so this initial value never reaches the HomeServer comparison.
        Dim NomeLogico As String = ""
        ' Holds the name of the parameter being added, reassigned before each Parameters.Add call
        ' on the LX001 command.
        Dim StoredProcedure As String

        ' Catches anything the step handlers do not: opening the connection, failed casts or
        ' conversions, NULL values read with typed getters, and similar runtime errors.
        Try
            ' A rights probe returns 23 before any connection is opened, so nothing is read or
            ' locked.
            If SwTestaDirittiEsecuzione = True Then
                ' Exit Sub inside the Try still runs the Finally block, where oSqlConnection is
                ' Nothing and nothing is disposed.
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            ' Taken once so the day, month and year used by the licence check all come from the
            ' same instant. Reading Now again could cross midnight or a year end between sending
            ' the operands and checking the answer.
            Dim DataElaborazione As Date = Now

            ' With day 15 the operand is (15 * MOLTIPLICATORE) Mod DIVISORE1. The product must fit
            ' in an Integer, otherwise the overflow ends in the outer Catch with -1.
            Dim PrimoOperatore As Integer = (DatePart(DateInterval.Day, DataElaborazione) * MOLTIPLICATORE) Mod DIVISORE1
            ' With month 12 the operand is (12 * MOLTIPLICATORE) Mod DIVISORE2. It is sent as
            ' @I_P02, while the day operand above goes as @I_P01.
            Dim SecondoOperatore As Integer = (DatePart(DateInterval.Month, DataElaborazione) * MOLTIPLICATORE) Mod DIVISORE2
            ' Number of matching third-level types before the delete. It keeps 0 when the count
            ' read returns no row.
            Dim QuartoOperatore As Integer = 0
            ' Same count taken after the delete. Comparing it with QuartoOperatore decides between
            ' commit and -389.
            Dim QuintoOperatore As Integer = 0

            ' Receives @@servername from step 1, trimmed and uppercased, and is compared with the
            ' organization's HomeServer at the server check.
            Dim IDStoredProcedure As String = ""
            Dim Query As String
            Dim oSqlParameter As SqlParameter
            ' Receives the @O_P04 value returned by LX001, used only for the licence comparison.
            Dim OutputValue As Integer
            ' Starts False and is set True only by a step handler. Each step tests it right after
            ' its command, so the first failure skips every later step and ends in that step's
            ' rollback with -1.
            Dim StoredError As Boolean
            ' Both branches after the configuration read assign it, so this initial True never
            ' decides the outcome on its own.
            Dim InAggiornamento As Boolean = True
            ' Reused as the key holder for the organization, subtype, contract priority and
            ' authorization checks. Each lookup stores the first column of the row it finds here.
            Dim IDDBLetto As Guid

            ' The context connection runs in the caller's session, so every command below must be
            ' given oSqlTransaction.
            oSqlConnection = New SqlConnection("context connection=true")
            ' If Open throws, the transaction is still Nothing and LivelloAnnidamento is 0, so the
            ' outer Catch reports "LP: 0000" and skips the rollback.
            oSqlConnection.Open()
            ' Every read and the delete below run in this transaction, so the checks and the
            ' delete see one consistent view and can be undone together.
            oSqlTransaction = oSqlConnection.BeginTransaction

            ' @@servername is later matched against the organization's HomeServer. The login SID
            ' is read into VetoreAutorizzazioni.
            Query = "select @@servername, suser_sid(original_login())"
            ' Step 1: reads the server name and the login SID in one row.
            oSqlCommand = New SqlCommand(Query, oSqlConnection)
            oSqlCommand.Transaction = oSqlTransaction

            ' The step number is set just before each guarded command. A failure in a later
            ' unguarded line, such as a typed read, reports this value through "LP" in the outer
            ' Catch.
            LivelloAnnidamento = 1
            Try
                ' A failure here is caught locally, so the message carries the step number
                ' directly rather than the "0000 - LP" form of the outer Catch.
                oDataReader = oSqlCommand.ExecuteReader()
            Catch ExceptionSQL As Exception
                ' Setting the flag skips every later step; the matching Else at the bottom of the
                ' chain rolls back and returns -1.
                StoredError = True
                ' The step is padded to four digits, so step 1 appears as "[<procedure name> -
                ' 0001] - <message>".
                StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                ' The same text is both returned in StringaErrore and sent to the client, so
                ' callers that only read messages still see it.
                oSqlPipe.Send(StringaErrore.ToString())
            End Try

            If StoredError = False Then
                With oDataReader
                    ' With no row, IDStoredProcedure stays empty and VetoreAutorizzazioni keeps
                    ' its 86 zero bytes.
                    If .HasRows = True Then
                        .Read()
                        ' Trimmed and uppercased so it compares equal to NomeLogico, which is
                        ' normalized the same way. If no row comes back it stays "", and only a
                        ' blank HomeServer will then pass.
                        IDStoredProcedure = UCase(Trim(.GetString(0)))

                        ' Only the SID cast is guarded here; a failure in GetString(0) above is
                        ' not caught by this inner Try and ends in the outer Catch.
                        Try
                            ' A NULL or non-binary value fails the cast, and the fixed fallback is
                            ' used instead of ending the call.
                            VetoreAutorizzazioni = CType(.GetValue(1), Byte())
                        Catch ExceptionSQL As Exception
                            VetoreAutorizzazioni = StringToBinary("0x010100000000000512000000")
                        End Try
                    End If

                    ' A context connection allows only one open reader, so each reader is closed
                    ' before the next command on the connection runs.
                    .Close()
                End With

                ' Step 2 covers only building the LX001 command, not running it; running it is
                ' step 3.
                LivelloAnnidamento = 2
                Try
                    ' LX001 receives the day and month operands and the procedure id. Its @O_P04
                    ' must equal the year formula checked further down, or the call is refused
                    ' with -3.
                    oSqlCommand = New SqlCommand("LX001", oSqlConnection)
                    ' Run as a stored procedure, so the command text is the procedure name and the
                    ' parameters below are bound by name.
                    oSqlCommand.CommandType = CommandType.StoredProcedure
                    oSqlCommand.Transaction = oSqlTransaction
                Catch ExceptionSQL As Exception
                    StoredError = True
                    StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                    oSqlPipe.Send(StringaErrore.ToString())
                End Try

                If StoredError = False Then
                    StoredProcedure = "@I_P01"
                    ' Parameters.Add returns the new parameter, which is then set up through
                    ' oSqlParameter.
                    oSqlParameter = oSqlCommand.Parameters.Add(StoredProcedure, SqlDbType.Int)
                    oSqlParameter.Value = PrimoOperatore
                    oSqlParameter.Direction = ParameterDirection.Input

                    StoredProcedure = "@I_P02"
                    oSqlParameter = oSqlCommand.Parameters.Add(StoredProcedure, SqlDbType.Int)
                    oSqlParameter.Value = SecondoOperatore
                    oSqlParameter.Direction = ParameterDirection.Input

                    StoredProcedure = "@I_P03"
                    oSqlParameter = oSqlCommand.Parameters.Add(StoredProcedure, SqlDbType.Int)
                    oSqlParameter.Value = NomeSP
                    oSqlParameter.Direction = ParameterDirection.Input

                    ' @O_P04 must stay the last parameter added, because the result is read back
                    ' through oSqlParameter after the call.
                    StoredProcedure = "@O_P04"
                    oSqlParameter = oSqlCommand.Parameters.Add(StoredProcedure, SqlDbType.Int)
                    ' No value is set on the output parameter; the procedure fills it, and it is
                    ' read only after ExecuteNonQuery completes.
                    oSqlParameter.Direction = ParameterDirection.Output

                    LivelloAnnidamento = 3
                    Try
                        ' Step 3 runs LX001. Its output becomes readable through oSqlParameter
                        ' only after this call returns without error.
                        oSqlCommand.ExecuteNonQuery()
                    Catch ExceptionSQL As Exception
                        StoredError = True
                        StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                        oSqlPipe.Send(StringaErrore.ToString())
                    End Try

                    If StoredError = False Then
                        ' A NULL output makes CInt throw, which the outer Catch turns into -1.
                        OutputValue = CInt(oSqlParameter.Value)

                        ' For a year of 2024 the expected value is (2024 * MOLTIPLICATORE) Mod
                        ' DIVISORECORRETTO.
                        If OutputValue = (DatePart(DateInterval.Year, DataElaborazione) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                            ' Step 4 reads the configuration flag. The query has no filter, so
                            ' only the first returned row decides.
                            Query = "select InAggiornamento from Configurazione"

                            oSqlCommand = New SqlCommand(Query, oSqlConnection)
                            oSqlCommand.Transaction = oSqlTransaction

                            LivelloAnnidamento = 4
                            Try
                                ' A failed read here goes to the step handler and ends with -1,
                                ' not with -4.
                                oDataReader = oSqlCommand.ExecuteReader()
                            Catch ExceptionSQL As Exception
                                StoredError = True
                                StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                                oSqlPipe.Send(StringaErrore.ToString())
                            End Try

                            If StoredError = False Then
                                With oDataReader
                                    If .HasRows = True Then
                                        .Read()
                                        ' A NULL flag makes GetBoolean throw, ending in the outer
                                        ' Catch with -1.
                                        InAggiornamento = .GetBoolean(0)
                                    Else
                                        ' With no configuration row the database is treated as
                                        ' being updated, and the call is refused with -4.
                                        InAggiornamento = True
                                    End If

                                    .Close()
                                End With

                                ' Only an explicit False lets the call continue; True from the
                                ' table or from a missing row ends with -4.
                                If InAggiornamento = False Then
                                    ' Reset before every lookup so a missing row leaves GUID_NULLO
                                    ' and the comparison fails. Otherwise the match from the
                                    ' previous lookup would be reused.
                                    IDDBLetto = GUID_NULLO

                                    ' Step 5 reads the organization key and its HomeServer in one
                                    ' row.
                                    Query = "select SIDOrganizzazione, HomeServer"
                                    Query = Query & " from Organizzazioni"
                                    Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"

                                    oSqlCommand = New SqlCommand(Query, oSqlConnection)
                                    oSqlCommand.Transaction = oSqlTransaction

                                    LivelloAnnidamento = 5
                                    Try
                                        oDataReader = oSqlCommand.ExecuteReader()
                                    Catch ExceptionSQL As Exception
                                        StoredError = True
                                        StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                                        oSqlPipe.Send(StringaErrore.ToString())
                                    End Try

                                    If StoredError = False Then
                                        With oDataReader
                                            If .HasRows = True Then
                                                .Read()
                                                ' The organization key is read back so the check
                                                ' below compares the stored value with the requested
                                                ' one.
                                                IDDBLetto = .GetGuid(0)
                                                ' A NULL HomeServer makes GetString throw, which
                                                ' ends in the outer Catch with -1 and "LP: 0005",
                                                ' not in the server check.
                                                NomeLogico = UCase(Trim(.GetString(1)))
                                            End If

                                            .Close()
                                        End With

                                        ' The GUID_NULLO test stops an organization id equal to
                                        ' the reset value from matching a row that was never read.
                                        If CType(IDDBLetto, SqlTypes.SqlGuid) = SIDOrganizzazione And _
                                            SIDOrganizzazione <> GUID_NULLO Then
                                            ' A blank HomeServer accepts the call on any server.
                                            ' Otherwise it must match @@servername, or the call
                                            ' gets -6.
                                            If NomeLogico = IDStoredProcedure Or _
                                                Trim(NomeLogico) = "" Then
                                                ' Subtypes under GUID_SISTEMA cannot be changed
                                                ' here, and the call gets -7.
                                                If SIDTipoProblema1 <> GUID_SISTEMA Then
                                                    ' Reset again because IDDBLetto still holds the
                                                    ' organization key from step 5, which equals
                                                    ' SIDOrganizzazione and would make the subtype check
                                                    ' pass even with no subtype row.
                                                    IDDBLetto = GUID_NULLO

                                                    ' Step 6 selects the organization key for the
                                                    ' subtype, so a found row yields a value equal to
                                                    ' SIDOrganizzazione.
                                                    Query = "select SIDOrganizzazione"
                                                    Query = Query & " from TipiProblema2"
                                                    Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                    Query = Query & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                                                    Query = Query & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"

                                                    oSqlCommand = New SqlCommand(Query, oSqlConnection)
                                                    oSqlCommand.Transaction = oSqlTransaction

                                                    LivelloAnnidamento = 6
                                                    Try
                                                        ' A failure of this read ends with -1 through the
                                                        ' step handler, while a read that returns no row
                                                        ' ends with -180.
                                                        oDataReader = oSqlCommand.ExecuteReader()
                                                    Catch ExceptionSQL As Exception
                                                        StoredError = True
                                                        StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                                                        oSqlPipe.Send(StringaErrore.ToString())
                                                    End Try

                                                    If StoredError = False Then
                                                        With oDataReader
                                                            If .HasRows = True Then
                                                                .Read()
                                                                IDDBLetto = .GetGuid(0)
                                                            End If

                                                            .Close()
                                                        End With

                                                        ' -180 when the subtype does not exist for this
                                                        ' organization.
                                                        If CType(IDDBLetto, SqlTypes.SqlGuid) = SIDOrganizzazione Then
                                                            ' Cleared so that the organization key left by the
                                                            ' subtype check cannot satisfy the contract priority
                                                            ' check.
                                                            IDDBLetto = GUID_NULLO

                                                            ' Step 7 looks for the supplier, contract and
                                                            ' priority combination in ContrattiTipiPriorità for
                                                            ' this organization.
                                                            Query = "select SIDOrganizzazione"
                                                            Query = Query & " from ContrattiTipiPriorità"
                                                            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                            Query = Query & "   and SIDFornitore = '" & SIDFornitore.ToString() & "'"
                                                            Query = Query & "   and SIDContratto = '" & SIDContratto.ToString() & "'"
                                                            Query = Query & "   and SIDPriorità = '" & SIDPriorità.ToString() & "'"

                                                            oSqlCommand = New SqlCommand(Query, oSqlConnection)
                                                            oSqlCommand.Transaction = oSqlTransaction

                                                            LivelloAnnidamento = 7
                                                            Try
                                                                oDataReader = oSqlCommand.ExecuteReader()
                                                            Catch ExceptionSQL As Exception
                                                                StoredError = True
                                                                StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                                                                oSqlPipe.Send(StringaErrore.ToString())
                                                            End Try

                                                            If StoredError = False Then
                                                                With oDataReader
                                                                    If .HasRows = True Then
                                                                        .Read()
                                                                        ' A found row makes IDDBLetto equal
                                                                        ' SIDOrganizzazione, which is what the condition
                                                                        ' below tests.
                                                                        IDDBLetto = .GetGuid(0)
                                                                    End If

                                                                    .Close()
                                                                End With

                                                                ' A GUID_NULLO priority skips the contract priority
                                                                ' existence check. Any other priority must exist in
                                                                ' ContrattiTipiPriorità, or the call gets -49.
                                                                If CType(IDDBLetto, SqlTypes.SqlGuid) = SIDOrganizzazione Or _
                                                                    SIDPriorità = GUID_NULLO Then
                                                                    ' Cleared so the authorization check below starts
                                                                    ' from the reset value instead of the organization
                                                                    ' key read at step 7.
                                                                    IDDBLetto = GUID_NULLO

                                                                    ' Step 8 looks up the authorization row with all six
                                                                    ' keys, the same keys the delete uses.
                                                                    Query = "select SIDOrganizzazione"
                                                                    Query = Query & " from TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati"
                                                                    Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                    Query = Query & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                                                                    Query = Query & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                                                                    Query = Query & "   and SIDFornitore = '" & SIDFornitore.ToString() & "'"
                                                                    Query = Query & "   and SIDContratto = '" & SIDContratto.ToString() & "'"
                                                                    Query = Query & "   and SIDPriorità = '" & SIDPriorità.ToString() & "'"

                                                                    oSqlCommand = New SqlCommand(Query, oSqlConnection)
                                                                    oSqlCommand.Transaction = oSqlTransaction

                                                                    LivelloAnnidamento = 8
                                                                    Try
                                                                        oDataReader = oSqlCommand.ExecuteReader()
                                                                    Catch ExceptionSQL As Exception
                                                                        StoredError = True
                                                                        StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                                                                        oSqlPipe.Send(StringaErrore.ToString())
                                                                    End Try

                                                                    If StoredError = False Then
                                                                        With oDataReader
                                                                            If .HasRows = True Then
                                                                                .Read()
                                                                                ' Any row found here sets IDDBLetto away from
                                                                                ' GUID_NULLO, which the test below uses instead of
                                                                                ' comparing with SIDOrganizzazione.
                                                                                IDDBLetto = .GetGuid(0)
                                                                            End If

                                                                            .Close()
                                                                        End With

                                                                        ' Only an existing authorization can be removed. A
                                                                        ' missing one gets -183 and nothing is deleted.
                                                                        If IDDBLetto <> GUID_NULLO Then
                                                                            ' Counts the third-level types under this subtype
                                                                            ' that take their default supplier, contract and
                                                                            ' priority for opening calls from the type itself
                                                                            ' (flag 0), and whose defaults are still authorized
                                                                            ' according to the function. The same query runs
                                                                            ' again after the delete, and the two counts must
                                                                            ' match.
                                                                            Query = "select count(*)"
                                                                            ' Step 9 counts rows of TipiProblema3 under the same
                                                                            ' organization and subtype pair as the authorization
                                                                            ' being removed.
                                                                            Query = Query & " from TipiProblema3"
                                                                            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                            Query = Query & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                                                                            Query = Query & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                                                                            Query = Query & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                                                            ' The function is evaluated per row inside the
                                                                            ' transaction, so the count after the delete
                                                                            ' reflects the removed authorization.
                                                                            Query = Query & "   and dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(SIDOrganizzazione,"
                                                                            Query = Query & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                            Query = Query & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                            Query = Query & "             SIDContrattoPredefinitoAperturaChiamata,"
                                                                            Query = Query & "             SIDPrioritàPredefinitoAperturaChiamata) = 1"

                                                                            oSqlCommand = New SqlCommand(Query, oSqlConnection)
                                                                            oSqlCommand.Transaction = oSqlTransaction

                                                                            LivelloAnnidamento = 9
                                                                            Try
                                                                                ' A failure here is reported as step 9 and rolls
                                                                                ' back with -1 before anything has been deleted.
                                                                                oDataReader = oSqlCommand.ExecuteReader()
                                                                            Catch ExceptionSQL As Exception
                                                                                StoredError = True
                                                                                StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                                                                                oSqlPipe.Send(StringaErrore.ToString())
                                                                            End Try

                                                                            If StoredError = False Then
                                                                                With oDataReader
                                                                                    If .HasRows = True Then
                                                                                        .Read()
                                                                                        ' count(*) always returns one row, so
                                                                                        ' QuartoOperatore keeps its 0 only if the read does
                                                                                        ' not happen.
                                                                                        QuartoOperatore = .GetInt32(0)
                                                                                    End If

                                                                                    ' Closed before the delete, because the next command
                                                                                    ' runs on the same connection.
                                                                                    .Close()
                                                                                End With

                                                                                ' Uses the same keys as the existence check, so
                                                                                ' exactly the row that was found is removed. The
                                                                                ' delete is inside the transaction, so the second
                                                                                ' count already sees it.
                                                                                Query = "delete from TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati"
                                                                                ' The filter repeats the six keys of the step 8
                                                                                ' lookup, so exactly the row found there is removed.
                                                                                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                                Query = Query & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                                                                                Query = Query & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                                                                                Query = Query & "   and SIDFornitore = '" & SIDFornitore.ToString() & "'"
                                                                                Query = Query & "   and SIDContratto = '" & SIDContratto.ToString() & "'"
                                                                                Query = Query & "   and SIDPriorità = '" & SIDPriorità.ToString() & "'"

                                                                                oSqlCommand = New SqlCommand(Query, oSqlConnection)
                                                                                oSqlCommand.Transaction = oSqlTransaction

                                                                                ' Step 10 is the only write in the procedure; a
                                                                                ' failure here rolls back with -1 and the row
                                                                                ' remains.
                                                                                LivelloAnnidamento = 10
                                                                                Try
                                                                                    ' The number of affected rows is not read; the row's
                                                                                    ' existence was already checked at step 8 in this
                                                                                    ' same transaction.
                                                                                    oSqlCommand.ExecuteNonQuery()
                                                                                Catch ExceptionSQL As Exception
                                                                                    StoredError = True
                                                                                    StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                                                                                    oSqlPipe.Send(StringaErrore.ToString())
                                                                                End Try

                                                                                If StoredError = False Then
                                                                                    ' Must stay identical to the first count query. Any
                                                                                    ' difference in the filter would make the comparison
                                                                                    ' below meaningless.
                                                                                    Query = "select count(*)"
                                                                                    ' Step 11 repeats the step 9 count on the state
                                                                                    ' after the delete.
                                                                                    Query = Query & " from TipiProblema3"
                                                                                    Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                                    Query = Query & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                                                                                    Query = Query & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                                                                                    Query = Query & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                                                                    Query = Query & "   and dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(SIDOrganizzazione,"
                                                                                    Query = Query & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                    Query = Query & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                                    Query = Query & "             SIDContrattoPredefinitoAperturaChiamata,"
                                                                                    Query = Query & "             SIDPrioritàPredefinitoAperturaChiamata) = 1"

                                                                                    oSqlCommand = New SqlCommand(Query, oSqlConnection)
                                                                                    oSqlCommand.Transaction = oSqlTransaction

                                                                                    ' Step 11 appears in messages as "0011", since
                                                                                    ' Right("0000" & "11", 4) keeps the last four
                                                                                    ' characters.
                                                                                    LivelloAnnidamento = 11
                                                                                    Try
                                                                                        oDataReader = oSqlCommand.ExecuteReader()
                                                                                    Catch ExceptionSQL As Exception
                                                                                        StoredError = True
                                                                                        StringaErrore = "[" & NomeSP.ToString() & " - " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
                                                                                        oSqlPipe.Send(StringaErrore.ToString())
                                                                                    End Try

                                                                                    If StoredError = False Then
                                                                                        With oDataReader
                                                                                            If .HasRows = True Then
                                                                                                .Read()
                                                                                                ' Compared with QuartoOperatore right below; a
                                                                                                ' missing row would leave it at 0.
                                                                                                QuintoOperatore = .GetInt32(0)
                                                                                            End If

                                                                                            .Close()
                                                                                        End With

                                                                                        ' Equal counts mean no default on a third-level type
                                                                                        ' depended on the removed authorization. For
                                                                                        ' example, 3 before and 2 after means one default
                                                                                        ' lost its authorization, so the delete is rolled
                                                                                        ' back with -389. This is the only place that
                                                                                        ' commits.
                                                                                        If QuartoOperatore = QuintoOperatore Then
                                                                                            ' Commit makes the delete permanent. Every other
                                                                                            ' path of the chain ends in a rollback.
                                                                                            oSqlTransaction.Commit()

                                                                                            Ritorno = 6
                                                                                        Else
                                                                                            ' Rolling back restores the deleted authorization
                                                                                            ' row along with everything else done in this call.
                                                                                            oSqlTransaction.Rollback()

                                                                                            ' Like the other refusal codes, -389 is returned
                                                                                            ' without assigning StringaErrore or sending a
                                                                                            ' message; only the -1 paths do that.
                                                                                            Ritorno = -389
                                                                                        End If
                                                                                    Else
                                                                                        ' Reached when the count after the delete failed at
                                                                                        ' step 11. The handler already filled StringaErrore
                                                                                        ' and sent it.
                                                                                        oSqlTransaction.Rollback()

                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' Reached when the delete itself failed at step 10.
                                                                                    oSqlTransaction.Rollback()

                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                ' Reached when the count before the delete failed at
                                                                                ' step 9, so nothing was deleted yet.
                                                                                oSqlTransaction.Rollback()

                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            ' Reached when step 8 found no authorization row
                                                                            ' with the six given keys.
                                                                            oSqlTransaction.Rollback()

                                                                            Ritorno = -183
                                                                        End If
                                                                    Else
                                                                        ' Reached when the authorization read at step 8
                                                                        ' failed.
                                                                        oSqlTransaction.Rollback()

                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    ' Reached when the priority is not GUID_NULLO and
                                                                    ' step 7 found no contract priority row.
                                                                    oSqlTransaction.Rollback()

                                                                    Ritorno = -49
                                                                End If
                                                            Else
                                                                ' Reached when the contract priority read at step 7
                                                                ' failed.
                                                                oSqlTransaction.Rollback()

                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            ' Reached when step 6 found no subtype row for this
                                                            ' organization and first-level type.
                                                            oSqlTransaction.Rollback()

                                                            Ritorno = -180
                                                        End If
                                                    Else
                                                        ' Reached when the subtype read at step 6 failed.
                                                        oSqlTransaction.Rollback()

                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    ' Reached when SIDTipoProblema1 is GUID_SISTEMA; no
                                                    ' subtype query was run.
                                                    oSqlTransaction.Rollback()

                                                    Ritorno = -7
                                                End If
                                            Else
                                                ' Reached when HomeServer is set and differs from
                                                ' the server name read at step 1.
                                                oSqlTransaction.Rollback()

                                                Ritorno = -6
                                            End If
                                        Else
                                            ' Reached when step 5 found no organization row, or
                                            ' SIDOrganizzazione is GUID_NULLO.
                                            oSqlTransaction.Rollback()

                                            Ritorno = -5
                                        End If
                                    Else
                                        ' Reached when the organization read at step 5 failed.
                                        oSqlTransaction.Rollback()

                                        Ritorno = -1
                                    End If
                                Else
                                    ' Reached when the configuration flag is True or the
                                    ' configuration table returned no row.
                                    oSqlTransaction.Rollback()

                                    Ritorno = -4
                                End If
                            Else
                                ' Reached when the configuration read at step 4 failed.
                                oSqlTransaction.Rollback()

                                Ritorno = -1
                            End If
                        Else
                            ' Reached when the LX001 output differs from the value computed from
                            ' the year.
                            oSqlTransaction.Rollback()

                            Ritorno = -3
                        End If
                    Else
                        ' Reached when running LX001 failed at step 3.
                        oSqlTransaction.Rollback()

                        Ritorno = -1
                    End If
                Else
                    ' Reached when building the LX001 command failed at step 2.
                    oSqlTransaction.Rollback()

                    Ritorno = -1
                End If
            Else
                ' Reached when the first query, for the server name and login SID, failed at step
                ' 1.
                oSqlTransaction.Rollback()

                Ritorno = -1
            End If
        Catch ExceptionSQL As Exception
            ' "0000 - LP:" marks a failure outside the step-level handlers. LP still shows the
            ' last step reached.
            StringaErrore = "[" & NomeSP.ToString() & " - 0000 - LP: " & Right("0000" & LivelloAnnidamento.ToString(), 4) & "] - " & ExceptionSQL.Message()
            ' A NULL HomeServer read at step 5, for example, arrives here and is reported as
            ' "[<procedure name> - 0000 - LP: 0005] - <message>".
            oSqlPipe.Send(StringaErrore.ToString())

            ' Closed first because an open reader on the connection would get in the way of the
            ' rollback command below.
            If Not oDataReader Is Nothing AndAlso Not oDataReader.IsClosed Then oDataReader.Close()
            ' The transaction is Nothing when the failure came before BeginTransaction, for
            ' example while opening the connection, so there is nothing to roll back.
            If Not oSqlTransaction Is Nothing Then
                ' Undoes any reads' locks and, if the failure came after step 10, the delete as
                ' well.
                oSqlTransaction.Rollback()
            End If

            ' Every failure caught here returns -1, whatever step it came from; the step is only
            ' visible in the message.
            Ritorno = -1
        Finally
            If Not oSqlConnection Is Nothing Then
                ' Runs on every exit, including the rights probe, commit, each refusal and the
                ' outer Catch; Dispose also closes the connection.
                oSqlConnection.Dispose()
            End If
        End Try
    End Sub
End Class
