' Removes one row from TipiProblema2GruppiSupportoAutorizzatiAssegnazione as a SQL CLR stored
' procedure, running every statement on the caller's context connection inside a single
' transaction. The steps run in a fixed order. First it reads the server name and login SID, then
' calls LX001 with day- and month-derived codes and compares its output with a year-derived value,
' then requires that Configurazione is not flagged as updating. It then confirms the organization,
' its home server, the TipoProblema2 row, the support group and the assignment row itself. The
' delete is committed only when a count of matching TipiProblema3 rows taken before and after it
' is unchanged; after any failed check or step the transaction is rolled back. The outcome is a
' numeric code in Ritorno, while step failures are also described in StringaErrore and sent
' through the SqlContext pipe.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Math
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.SqlServer.Server

Imports LanleRix.Database.Sistema.TabelleDiConfigurazione

Imports lanlerix.CTI
Imports lanlerix.Funzioni_di_conversione
Imports lanlerix.Utility_Database

Partial Public Class StoredProcedures

    '''' LANLERIX_DOC: Stored Procedure : SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione
    '''' <summary>
    ''''		Procedimento di cancellazione della tabella TipiProblema2GruppiSupportoAutorizzatiAssegnazione.
    '''' </summary>
    '''' <history>
    ''''		05/06/2007	Creata
    '''' </history>
    <SqlProcedure()> _
    Public Shared Sub SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione(<Out()> ByRef Ritorno As SqlInt32, _
                                                                                  <Out()> ByRef StringaErrore As SqlString, _
                                                                                  ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                                                                  ByVal SIDOrganizzazione As SqlGuid, _
                                                                                  ByVal SIDTipoProblema1 As SqlGuid, _
                                                                                  ByVal SIDTipoProblema2 As SqlGuid, _
                                                                                  ByVal SIDTipoGruppoSupporto1 As SqlGuid, _
                                                                                  ByVal SIDTipoGruppoSupporto2 As SqlGuid, _
                                                                                  ByVal SIDGruppoSupporto As SqlGuid)
        ' Set by any per-step Catch. Each later stage runs only while it is still False, and once
        ' it is True the nesting falls through to a rollback with Ritorno -1 instead of throwing.
        Dim SwErrore As Boolean
        ' Stays Nothing until BeginTransaction succeeds, so the outer Catch can tell whether there
        ' is a transaction to roll back.
        Dim Transazione As SqlTransaction = Nothing
        ' Its name appears in every error message, and its numeric value is passed to LX001 as
        ' @I_P03.
        Dim Procedura As TipoProcedura = TipoProcedura.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione

        Dim TComm As SqlCommand
        Dim TConn As SqlConnection = Nothing
        Dim DataCorrente As Date
        Dim HomeServer As String
        Dim Param1, Param2, Param3 As SqlParameter
        ' Starts True, and only a Configurazione row whose InAggiornamento is False turns it off;
        ' in every other case the procedure stops with -4.
        Dim SwAggiornamento As Boolean
        Dim NomeParametro As String
        ' RecCount2 holds the TipiProblema3 count after the delete and is compared with RecCount1
        ' just before the commit decision.
        Dim RecCount2 As Integer
        ' RecCount1 holds the same TipiProblema3 count taken before the delete; both start at 0.
        Dim RecCount1 As Integer
        Dim Codice1 As Integer
        Dim Codice2 As Integer
        ' Step marker, set before each call that can fail and shown in error messages padded to
        ' four digits. For example, 7 becomes "0007" through Right("0000" & "7", 4), so a message
        ' says which step failed.
        Dim Progressivo As Short = 0

        ' Stays empty unless the Organizzazioni row is found; an empty home server is later
        ' accepted as matching any server.
        HomeServer = ""
        SwAggiornamento = True

        ' Receives LX001's @O_P04 output. The procedure goes on only when it equals the
        ' year-derived expression computed from the same DataCorrente.
        Dim Ambiguita As Integer
        ' Filled with the trimmed, upper-cased @@servername from the first query, then compared
        ' with the organization's HomeServer.
        Dim UtenteDB As String
        ' Receives the original login's SID from the first query, or a fixed value built by
        ' StringToBinary when that column cannot be cast to a byte array.
        Dim Username As Byte() = New Byte(85) {}

        UtenteDB = ""

        ' Reused as a found/not-found marker for each lookup. It is reset to GUID_NULLO before a
        ' query and overwritten only when the query returns a row, so comparing it with
        ' SIDOrganizzazione shows whether the row exists.
        Dim MySIDOrganizzazione As Guid
        ' Pipe of the calling session; each error message is sent through it as well as being
        ' returned in StringaErrore.
        Dim Contesto As SqlPipe = SqlContext.Pipe()

        TComm = Nothing

        Dim Comando As String
        Dim TReader As SqlDataReader = Nothing

        RecCount1 = 0
        RecCount2 = 0

        ' Exceptions not caught by a step's own Try, for example reading a NULL column through
        ' GetString or GetBoolean, land in the outer Catch, which rolls back and returns -1.
        Try
            '--- Test diritti di accesso
            If SwTestaDirittiEsecuzione = True Then
                ' When the caller asks only for the rights test, the procedure returns 23 at once,
                ' without opening a connection or touching any table.
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If
            '--- Fine test

            '--- Start
            DataCorrente = Date.Now
            ' Codice1 = (day of month × MOLTIPLICATORE) Mod DIVISORE1, and Codice2 is the same
            ' formula with the month and DIVISORE2; they are sent to LX001 as @I_P01 and @I_P02.
            Codice1 = CType(((( _
                            DatePart(DateInterval.Day, DataCorrente) * MOLTIPLICATORE) _
                       Mod DIVISORE1)), Integer)
            Codice2 = CType(((( _
                            DatePart(DateInterval.Month, DataCorrente) * MOLTIPLICATORE) _
                       Mod DIVISORE2)), Integer)
            '--- Fine start

            '--- Open connection
            TConn = New SqlConnection("context connection=true")
            ' The context connection runs in the caller's session, so each command created below
            ' must be given the transaction explicitly.
            TConn.Open()

            ' All later reads and the delete share this transaction, so every exit path after this
            ' point either commits or rolls it back.
            Transazione = TConn.BeginTransaction

            '--- Estrazione relativa all'utente per determinare i diritti di accesso al DB
            Comando = "select @@servername, suser_sid(original_login())"

            ' Column 0 is the server name and column 1 is the SID of the original login; they are
            ' read in that order below.
            TComm = New SqlCommand(Comando, TConn)
            TComm.Transaction = Transazione

            ' Steps 1 to 11 are numbered in this order: this query, building LX001, running LX001,
            ' the Configurazione read, the four existence lookups, the count before the delete,
            ' the delete and the count after it.
            Progressivo = 1

            Try
                ' A failure here, as at every later step, sets SwErrore, builds "[procedure -
                ' step] - message" in StringaErrore and sends it to the pipe instead of letting
                ' the exception propagate.
                TReader = TComm.ExecuteReader
            Catch EX As Exception
                SwErrore = True

                StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                Contesto.Send(StringaErrore.ToString)
            End Try

            If SwErrore = False Then
                With TReader
                    If .HasRows Then
                        '--- Lx001
                        .Read()

                        ' GetString throws on a NULL server name, which sends control to the outer
                        ' Catch.
                        UtenteDB = UCase(Trim(.GetString(0)))

                        Try
                            ' When suser_sid returns NULL, the column holds DBNull and the cast to
                            ' Byte() throws, so the fallback below is used; any exception from
                            ' this read is absorbed here.
                            Username = (CType((.GetValue(1)), Byte()))
                        Catch EX As Exception
                            Username = StringToBinary("0x010100000000000512000000")
                        End Try
                        '--- Fine Lx001
                    End If
                    ' The reader is closed before the next command is executed on the same
                    ' connection.
                    .Close()
                End With

                Progressivo = 2

                '--- Assegnazione codice progressivo
                Try
                    ' LX001 is called as a stored procedure with three Int inputs and one Int
                    ' output, all built below.
                    TComm = New SqlCommand("LX001", TConn)
                    TComm.CommandType = CommandType.StoredProcedure
                    TComm.Transaction = Transazione
                Catch EX As Exception
                    SwErrore = True

                    StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                    Contesto.Send(StringaErrore.ToString)
                End Try

                If SwErrore = False Then
                    '--- Parametro @I_P01
                    NomeParametro = "@I_P01"

                    Param1 = CType(TComm.Parameters.Add(NomeParametro, SqlDbType.Int), SqlParameter)
                    Param1.Value = Codice1
                    Param1.Direction = ParameterDirection.Input

                    '--- Parametro @I_P02
                    NomeParametro = "@I_P02"

                    Param2 = CType(TComm.Parameters.Add(NomeParametro, SqlDbType.Int), SqlParameter)
                    Param2.Value = Codice2
                    Param2.Direction = ParameterDirection.Input

                    '--- Parametro @I_P03
                    NomeParametro = "@I_P03"

                    Param3 = CType(TComm.Parameters.Add(NomeParametro, SqlDbType.Int), SqlParameter)
                    ' The enum is passed as its integer value, so LX001 receives a number that
                    ' identifies this procedure.
                    Param3.Value = Procedura
                    Param3.Direction = ParameterDirection.Input
                    '--- Fine assegnazione codice progressivo

                    '--- Parametro @O_P04
                    NomeParametro = "@O_P04"

                    Dim ParamO1 As SqlParameter

                    ' @O_P04 gets no input value; only its output is read back after
                    ' ExecuteNonQuery.
                    ParamO1 = CType(TComm.Parameters.Add(NomeParametro, SqlDbType.Int), SqlParameter)
                    ParamO1.Direction = ParameterDirection.Output

                    Progressivo = 3

                    Try
                        ' Runs LX001 inside the same transaction as the rest of the work.
                        TComm.ExecuteNonQuery()
                    Catch EX As Exception
                        SwErrore = True

                        StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                        Contesto.Send(StringaErrore.ToString)
                    End Try

                    If SwErrore = False Then
                        '--- Variabili per il controllo del codice di aggiornamento
                        Ambiguita = CInt(ParamO1.Value)

                        ' The output must equal (year × MOLTIPLICATORE) Mod DIVISORECORRETTO for
                        ' the same DataCorrente, or the transaction is rolled back with -3. CInt
                        ' on a DBNull output throws and ends in the outer Catch with -1.
                        If Ambiguita = ((( _
                                         DatePart(DateInterval.Year, DataCorrente) * MOLTIPLICATORE) _
                                    Mod DIVISORECORRETTO)) Then

                            '--- Verifica stato di aggiornamento del database
                            Comando = "select InAggiornamento from Configurazione"

                            TComm = New SqlCommand(Comando, TConn)
                            TComm.Transaction = Transazione

                            Progressivo = 4

                            Try
                                TReader = TComm.ExecuteReader
                            Catch EX As Exception
                                SwErrore = True

                                StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                                Contesto.Send(StringaErrore.ToString)
                            End Try

                            If SwErrore = False Then
                                With TReader
                                    If .HasRows Then
                                        .Read()

                                        ' Only the first row of Configurazione is read; a NULL
                                        ' InAggiornamento makes GetBoolean throw into the outer
                                        ' Catch.
                                        SwAggiornamento = .GetBoolean(0)
                                    Else
                                        ' An empty Configurazione table counts as updating, so the
                                        ' procedure stops with -4.
                                        SwAggiornamento = True
                                    End If

                                    .Close()
                                End With

                                ' Only a database explicitly marked as not updating lets the
                                ' checks continue.
                                If SwAggiornamento = False Then
                                    '--- FASE 1: Imposto le variabili principali relative all'utente
                                    '--- Verifica SIDOrganizzazione
                                    MySIDOrganizzazione = GUID_NULLO

                                    ' Both columns are read: the SID confirms that the
                                    ' organization exists, and HomeServer limits which server may
                                    ' change its data.
                                    Comando = "select SIDOrganizzazione, HomeServer"
                                    Comando += " from Organizzazioni"
                                    Comando += " where SIDOrganizzazione = @SIDOrganizzazione"

                                    TComm = New SqlCommand(Comando, TConn)
                                    TComm.Transaction = Transazione
                                    TComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                                    Progressivo = 5

                                    Try
                                        TReader = TComm.ExecuteReader
                                    Catch EX As Exception
                                        SwErrore = True

                                        StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                                        Contesto.Send(StringaErrore.ToString)
                                    End Try

                                    If SwErrore = False Then
                                        With TReader
                                            If .HasRows Then
                                                .Read()

                                                ' Overwrites the marker only when the organization
                                                ' row exists.
                                                MySIDOrganizzazione = .GetGuid(0)

                                                ' GetString throws on a NULL HomeServer, which sends
                                                ' control to the outer Catch.
                                                HomeServer = UCase(Trim(.GetString(1)))
                                            End If

                                            .Close()
                                        End With

                                        ' The organization must exist and must not be the null
                                        ' GUID, or the procedure returns -5. Passing GUID_NULLO
                                        ' fails here even if a row with that key exists, because
                                        ' of the second condition.
                                        If MySIDOrganizzazione = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then

                                            ' Accepted when the home server is blank or equal to
                                            ' the current server name, both compared upper-cased
                                            ' and trimmed; otherwise the procedure returns -6.
                                            If HomeServer = UtenteDB Or Trim(HomeServer) = "" Then
                                                '--- Verifica SIDTipoProblema1
                                                If SIDTipoProblema1 <> GUID_SISTEMA Then
                                                    ' Reached only when SIDTipoProblema1 is not
                                                    ' GUID_SISTEMA; a problem type equal to GUID_SISTEMA
                                                    ' is rolled back with -7 before any further lookup.
                                                    MySIDOrganizzazione = GUID_NULLO

                                                    ' The TipoProblema2 row must exist for this
                                                    ' organization, TipoProblema1 and TipoProblema2; a
                                                    ' missing row rolls back with -180.
                                                    Comando = "select SIDOrganizzazione"
                                                    Comando += " from TipiProblema2"
                                                    Comando += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                    Comando += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                    Comando += "   and SIDTipoProblema2 = @SIDTipoProblema2"

                                                    TComm = New SqlCommand(Comando, TConn)
                                                    TComm.Transaction = Transazione
                                                    TComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                    TComm.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                    TComm.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)

                                                    Progressivo = 6

                                                    Try
                                                        TReader = TComm.ExecuteReader
                                                    Catch EX As Exception
                                                        SwErrore = True

                                                        StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                                                        Contesto.Send(StringaErrore.ToString)
                                                    End Try

                                                    If SwErrore = False Then
                                                        With TReader
                                                            If .HasRows Then
                                                                .Read()

                                                                MySIDOrganizzazione = .GetGuid(0)
                                                            End If
                                                            .Close()
                                                        End With

                                                        ' No null check is repeated here, since
                                                        ' SIDOrganizzazione was already proven not to be the
                                                        ' null GUID.
                                                        If MySIDOrganizzazione = SIDOrganizzazione Then
                                                            '--- Verifica SIDGruppoSupporto
                                                            MySIDOrganizzazione = GUID_NULLO

                                                            ' Confirms that the support group exists under the
                                                            ' given organization and both support group types.
                                                            Comando = "select SIDOrganizzazione"
                                                            Comando += " from GruppiSupporto"
                                                            Comando += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                            Comando += "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                                                            Comando += "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                                                            Comando += "   and SIDGruppoSupporto = @SIDGruppoSupporto"

                                                            TComm = New SqlCommand(Comando, TConn)
                                                            TComm.Transaction = Transazione
                                                            TComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                            TComm.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                                                            TComm.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
                                                            TComm.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

                                                            Progressivo = 7

                                                            Try
                                                                TReader = TComm.ExecuteReader
                                                            Catch EX As Exception
                                                                SwErrore = True

                                                                StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                                                                Contesto.Send(StringaErrore.ToString)
                                                            End Try

                                                            If SwErrore = False Then
                                                                With TReader
                                                                    If .HasRows Then
                                                                        .Read()

                                                                        MySIDOrganizzazione = .GetGuid(0)
                                                                    End If
                                                                    .Close()
                                                                End With

                                                                ' A null SIDGruppoSupporto skips the group check, so
                                                                ' a missing group fails with -51 only when a real
                                                                ' group SID was passed; the assignment lookup below
                                                                ' still uses the null GUID as a key.
                                                                If MySIDOrganizzazione = SIDOrganizzazione Or SIDGruppoSupporto = GUID_NULLO Then
                                                                    '--- Verifica SIDTipoProblema2GruppoSupportoAutorizzatoAssegnazione
                                                                    MySIDOrganizzazione = GUID_NULLO

                                                                    ' All six key columns must match. When no assignment
                                                                    ' row exists, nothing is deleted and the procedure
                                                                    ' returns -183.
                                                                    Comando = "select SIDOrganizzazione"
                                                                    Comando += " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                                                                    Comando += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                    Comando += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                    Comando += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                                    Comando += "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                                                                    Comando += "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                                                                    Comando += "   and SIDGruppoSupporto = @SIDGruppoSupporto"

                                                                    TComm = New SqlCommand(Comando, TConn)
                                                                    TComm.Transaction = Transazione
                                                                    TComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                    TComm.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                                    TComm.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                                                    TComm.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                                                                    TComm.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
                                                                    TComm.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

                                                                    Progressivo = 8

                                                                    Try
                                                                        TReader = TComm.ExecuteReader
                                                                    Catch EX As Exception
                                                                        SwErrore = True

                                                                        StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                                                                        Contesto.Send(StringaErrore.ToString)
                                                                    End Try

                                                                    If SwErrore = False Then
                                                                        With TReader
                                                                            If .HasRows Then
                                                                                .Read()

                                                                                ' Sets the marker only when the assignment row
                                                                                ' exists, which is what lets the delete go ahead.
                                                                                MySIDOrganizzazione = .GetGuid(0)
                                                                            End If
                                                                            .Close()
                                                                        End With

                                                                        If MySIDOrganizzazione <> GUID_NULLO Then
                                                                            ' Before-delete count: TipiProblema3 rows of the
                                                                            ' same TipoProblema2 that do not select the default
                                                                            ' group from the object and whose default
                                                                            ' opening-call group passes
                                                                            ' dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione.
                                                                            Comando = "select count(*)"
                                                                            Comando += " from TipiProblema3"
                                                                            Comando += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                            Comando += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                            Comando += "   and SIDTipoProblema2 = @SIDTipoProblema2"

                                                                            ' Verifica assegnazione gruppi supporto(s)
                                                                            Comando += "   and SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata = 0"
                                                                            ' The function is evaluated on each row's own
                                                                            ' default support group columns, not on the group
                                                                            ' passed to this procedure.
                                                                            Comando += "   and dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(SIDOrganizzazione,"
                                                                            Comando += "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                            Comando += "             SIDTipoGruppoSupporto1PredefinitoAperturaChiamata,"
                                                                            Comando += "             SIDTipoGruppoSupporto2PredefinitoAperturaChiamata,"
                                                                            Comando += "             SIDGruppoSupportoPredefinitoAperturaChiamata) = 1"

                                                                            TComm = New SqlCommand(Comando, TConn)
                                                                            TComm.Transaction = Transazione
                                                                            TComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                            TComm.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                                            TComm.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)

                                                                            Progressivo = 9

                                                                            Try
                                                                                TReader = TComm.ExecuteReader
                                                                            Catch EX As Exception
                                                                                SwErrore = True

                                                                                StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                                                                                Contesto.Send(StringaErrore.ToString)
                                                                            End Try

                                                                            If SwErrore = False Then
                                                                                With TReader
                                                                                    If .HasRows Then
                                                                                        .Read()

                                                                                        ' count(*) always returns exactly one row, so
                                                                                        ' HasRows is true and RecCount1 gets the count, e.g.
                                                                                        ' 4.
                                                                                        RecCount1 = .GetInt32(0)
                                                                                    End If

                                                                                    .Close()
                                                                                End With

                                                                                ' cancellazione record
                                                                                Comando = "delete from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                                                                                ' The delete uses the same six-column key as the
                                                                                ' lookup that just found the row.
                                                                                Comando &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                Comando &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                                Comando &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                                                Comando &= "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                                                                                Comando &= "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                                                                                Comando &= "   and SIDGruppoSupporto = @SIDGruppoSupporto"

                                                                                TComm = New SqlCommand(Comando, TConn)
                                                                                TComm.Transaction = Transazione
                                                                                TComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                                TComm.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                                                TComm.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                                                                TComm.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                                                                                TComm.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
                                                                                TComm.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

                                                                                Progressivo = 10

                                                                                Try
                                                                                    ' A failure here also sets SwErrore, and the nesting
                                                                                    ' then rolls back with -1, so nothing is removed.
                                                                                    TComm.ExecuteNonQuery()
                                                                                Catch EX As Exception
                                                                                    SwErrore = True

                                                                                    StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                                                                                    Contesto.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                If SwErrore = False Then
                                                                                    ' Same query as the before-delete count; because it
                                                                                    ' runs in the same transaction, it sees the database
                                                                                    ' with the row already removed.
                                                                                    Comando = "select count(*)"
                                                                                    Comando += " from TipiProblema3"
                                                                                    Comando += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                    Comando += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                                    Comando += "   and SIDTipoProblema2 = @SIDTipoProblema2"

                                                                                    ' Verifica assegnazione gruppi supporto(s)
                                                                                    Comando += "   and SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata = 0"
                                                                                    Comando += "   and dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(SIDOrganizzazione,"
                                                                                    Comando += "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                    Comando += "             SIDTipoGruppoSupporto1PredefinitoAperturaChiamata,"
                                                                                    Comando += "             SIDTipoGruppoSupporto2PredefinitoAperturaChiamata,"
                                                                                    Comando += "             SIDGruppoSupportoPredefinitoAperturaChiamata) = 1"

                                                                                    TComm = New SqlCommand(Comando, TConn)
                                                                                    TComm.Transaction = Transazione
                                                                                    TComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                                    TComm.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                                                    TComm.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)

                                                                                    Progressivo = 11

                                                                                    Try
                                                                                        TReader = TComm.ExecuteReader
                                                                                    Catch EX As Exception
                                                                                        SwErrore = True

                                                                                        StringaErrore = "[" & Procedura.ToString & " - " & Right("0000" & Progressivo.ToString, 4) & "] - " & EX.Message

                                                                                        Contesto.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If SwErrore = False Then
                                                                                        With TReader
                                                                                            If .HasRows Then
                                                                                                .Read()

                                                                                                ' After-delete count, compared with RecCount1 to
                                                                                                ' decide between commit and rollback.
                                                                                                RecCount2 = .GetInt32(0)
                                                                                            End If

                                                                                            .Close()
                                                                                        End With

                                                                                        ' Controllo stato tabella TipiProblema2GruppiSupportoAutorizzatiAssegnazione
                                                                                        If RecCount1 = RecCount2 Then
                                                                                            ' Commit
                                                                                            Transazione.Commit()

                                                                                            ' Equal counts mean the delete left the number of
                                                                                            ' TipiProblema3 rows passing the function unchanged,
                                                                                            ' so the removal is committed and 6 is returned.
                                                                                            Ritorno = 6
                                                                                        Else
                                                                                            ' Rollback
                                                                                            Transazione.Rollback()

                                                                                            ' Any change in that count undoes the delete and
                                                                                            ' returns -389; for example, 4 before and 3 after
                                                                                            ' leaves the assignment in place.
                                                                                            Ritorno = -389
                                                                                        End If
                                                                                    Else
                                                                                        ' Rollback
                                                                                        Transazione.Rollback()

                                                                                        ' The after-delete count query failed, so the delete
                                                                                        ' is rolled back as well.
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' Rollback
                                                                                    Transazione.Rollback()

                                                                                    ' The delete itself failed; the rollback leaves the
                                                                                    ' table as it was.
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                ' Rollback
                                                                                Transazione.Rollback()

                                                                                ' The before-delete count query failed, so the
                                                                                ' procedure stops before deleting.
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            ' Rollback
                                                                            Transazione.Rollback()

                                                                            ' No assignment row matches the six keys.
                                                                            Ritorno = -183
                                                                        End If
                                                                    Else
                                                                        ' Rollback
                                                                        Transazione.Rollback()

                                                                        ' The assignment lookup query failed.
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    ' Rollback
                                                                    Transazione.Rollback()

                                                                    ' The support group is missing and SIDGruppoSupporto
                                                                    ' is not the null GUID.
                                                                    Ritorno = -51
                                                                End If
                                                            Else
                                                                ' Rollback
                                                                Transazione.Rollback()

                                                                ' The support group lookup query failed.
                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            ' Rollback
                                                            Transazione.Rollback()

                                                            ' The TipoProblema2 row is missing for this
                                                            ' organization.
                                                            Ritorno = -180
                                                        End If
                                                    Else
                                                        ' Rollback
                                                        Transazione.Rollback()

                                                        ' The TipoProblema2 lookup query failed.
                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    ' Rollback
                                                    Transazione.Rollback()

                                                    ' SIDTipoProblema1 equals GUID_SISTEMA.
                                                    Ritorno = -7
                                                End If
                                            Else
                                                ' Rollback
                                                Transazione.Rollback()

                                                ' The organization's home server is set and differs
                                                ' from the current server name.
                                                Ritorno = -6
                                            End If
                                        Else
                                            ' Rollback
                                            Transazione.Rollback()

                                            ' The organization was not found, or SIDOrganizzazione
                                            ' is the null GUID.
                                            Ritorno = -5
                                        End If
                                    Else
                                        ' Rollback
                                        Transazione.Rollback()

                                        ' The Organizzazioni lookup query failed.
                                        Ritorno = -1
                                    End If
                                Else
                                    ' Rollback
                                    Transazione.Rollback()

                                    ' Configurazione is empty or marks the database as updating.
                                    Ritorno = -4
                                End If
                            Else
                                ' Rollback
                                Transazione.Rollback()

                                ' The Configurazione query failed.
                                Ritorno = -1
                            End If
                        Else
                            ' Rollback
                            Transazione.Rollback()

                            ' LX001's output did not match the year-derived value.
                            Ritorno = -3
                        End If
                    Else
                        ' Rollback
                        Transazione.Rollback()

                        ' Executing LX001 failed.
                        Ritorno = -1
                    End If
                Else
                    ' Rollback
                    Transazione.Rollback()

                    ' Building the LX001 command failed.
                    Ritorno = -1
                End If
            Else
                ' Rollback
                Transazione.Rollback()

                ' The first query, reading the server name and login SID, failed.
                Ritorno = -1
            End If
        Catch ex As Exception
            ' The "0000 - LP:" form sets unexpected exceptions apart from per-step messages while
            ' still showing the last step reached, e.g. "[... - 0000 - LP: 0009] - message".
            StringaErrore = "[" & Procedura.ToString & " - 0000 - LP: " & Right("0000" & Progressivo.ToString, 4) & "] - " & ex.Message

            Contesto.Send(StringaErrore.ToString)

            ' Closes the reader first if the exception left it open.
            If Not TReader Is Nothing AndAlso Not TReader.IsClosed Then TReader.Close()
            ' Transazione is Nothing when the failure came before BeginTransaction, for example
            ' while opening the connection.
            If Transazione Is Nothing = False Then
                Transazione.Rollback()
            End If

            ' -1 covers both step failures and unexpected exceptions; only StringaErrore tells
            ' them apart.
            Ritorno = -1
        Finally
            ' Runs on every path, including the early rights-test exit, where TConn is still
            ' Nothing and there is nothing to close.
            If Not TConn Is Nothing Then
                TConn.Close()
            End If
        End Try
    End Sub

End Class
