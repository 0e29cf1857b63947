' Removes one authorization link between a first-level problem type and a supplier, contract and
' priority, running as a SQL CLR stored procedure inside the caller's own session. The single
' method opens the context connection and one transaction, then walks a strict chain of checks in
' order: server name and login, the LX001 call and its year-derived result, the configuration
' update flag, the organization and its home server, the problem type, the contract-priority row
' and finally the link itself. Only when every check passes does it delete the link. It then
' compares counts of third-level problem types taken before and after the delete to choose between
' commit and rollback. Each failed check rolls back and leaves its own negative code in Ritorno,
' while SQL exceptions are formatted into StringaErrore and sent through the SQL pipe.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server


Partial Public Class StoredProcedures

#Region "Dichiarazione costanti per algoritmo cifratura parametrica"

#End Region


    ''' <summary>
    ''' The result comes back only through the ByRef arguments. Ritorno is 6 after a commit, 23 when
    ''' SwTestaDirittiEsecuzione is True, -1 for any SQL or runtime error, and another negative
    ''' value for each failed business check. StringaErrore is written only on error paths and on
    ''' the early exit. The Guid arguments are compared with GUID_NULLO and GUID_SISTEMA, so passing
    ''' GUID_NULLO as SIDPriorità skips the contract-priority existence check.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPTipoProblema1RimuoviFornitoreContrattoTipoPrioritàAutorizzato(ByRef Ritorno As SqlInt32, ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDFornitore As SqlGuid, ByVal SIDContratto As SqlGuid, ByVal SIDPriorità As SqlGuid)
        '--------------------------------------------------------------------------------
        ' Definizione delle variabili
        '--------------------------------------------------------------------------------
        Dim SWErrore As Boolean
        ' Declared without a value, so it stays Nothing until BeginTransaction runs. The outer
        ' Catch tests it for Nothing before rolling back, which covers failures while opening the
        ' connection.
        Dim tr As SqlTransaction
        ' Used twice: its enum name prefixes every error message, and its numeric value is passed
        ' to LX001 as @I_P03.
        Const ThisPrcName As TipoProcedura = TipoProcedura.SPTipoProblema1RimuoviFornitoreContrattoTipoPrioritàAutorizzato

        ' Reassigned for every query. Each new SqlCommand must also get cmd.Transaction = tr,
        ' because SqlClient rejects a command without its Transaction set on a connection that has
        ' a pending local transaction.
        Dim cmd As SqlCommand
        Dim sqlCnt As SqlConnection = Nothing
        Dim DTEsecuzione As Date
        Dim Param1 As SqlParameter
        Dim Param2 As SqlParameter
        Dim Param3 As SqlParameter
        Dim ParamName As String
        ' Receives the @O_P04 output of LX001. It is compared with a value computed from the
        ' current year, and only a match lets the procedure continue.
        Dim ReturnGetCifraturaParametrica As Integer
        Dim ReturnCifraturaParametrica As SqlParameter
        ' Both are computed from the execution date and passed to LX001, the day as @I_P01 and the
        ' month as @I_P02.
        Dim I_Mese As Integer
        Dim I_Giorno As Integer

        '-------------------------------------------------------------------------------
        ' Variabili errore
        '-------------------------------------------------------------------------------
        Dim LineaProgrammaErrore As Short = 0                       ' Contiene il numero dell'ultima linea eseguita prima dell'errore

        '-------------------------------------------------------------------------------
        ' Variabili locali
        '-------------------------------------------------------------------------------
        Dim strsql As String

        ' Stays empty when no organization row is found. That case never reaches the home-server
        ' test, because the organization check before it fails first with -5.
        Dim HomeServer As String = ""
        ' Starts as True, so a Configurazione table with no rows is treated as "being updated" and
        ' the procedure stops with -4.
        Dim InAggiornamento As Boolean = True
        ' Before each lookup it is reset to GUID_NULLO and overwritten only when a row is read.
        ' Comparing it afterwards with the expected organization therefore tells whether the
        ' lookup matched.
        Dim GUIDBuffer As Guid
        ' Receives the login SID read by the first query, or a fixed fallback value when reading
        ' that column fails.
        Dim SIDUtenteSql As Byte() = New Byte(85) {}
        ' Holds the server name from @@servername, uppercased and trimmed. It is compared with the
        ' organization's HomeServer, which is normalized the same way.
        Dim NomeServerSql As String = ""

        '--------------------------------------------------------------------------------
        ' Imposto il pipe di servizio
        '--------------------------------------------------------------------------------
        Dim sqlPipe As SqlPipe = SqlContext.Pipe

        cmd = Nothing
        ' Shared by every query and kept at method scope, so the outer Catch can close a reader
        ' that an exception left open.
        Dim sqlRdr As SqlDataReader = Nothing
        ' Counts taken before and after the delete. Both start at 0, so a count step that returns
        ' no row leaves them comparable instead of undefined.
        Dim NumRec1FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato1 As Integer = 0
        Dim NumRec2FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato1 As Integer = 0

        '--------------------------------------------------------------------------------
        ' Gestione degli errori
        '--------------------------------------------------------------------------------
        Try
            ' When SwTestaDirittiEsecuzione is True, the procedure returns 23 before touching the
            ' database. No connection or transaction is opened, and Finally finds sqlCnt still
            ' Nothing.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23 ' Esecuzione delle stored procedures non permessa
                Exit Sub
            End If
            '--------------------------------------------------------------------------------
            ' Inizializzazione parametri per permessi di esecuzione
            '--------------------------------------------------------------------------------
            DTEsecuzione = DateTime.Now
            ' Day and month come from the server's local clock. Each is scaled by MOLTIPLICATORE
            ' and reduced by its own divisor. The same DTEsecuzione is reused later for the year
            ' check, so all three values come from one instant.
            I_Giorno = (DatePart(DateInterval.Day, DTEsecuzione) * MOLTIPLICATORE) Mod DIVISORE1
            I_Mese = (DatePart(DateInterval.Month, DTEsecuzione) * MOLTIPLICATORE) Mod DIVISORE2
            ' The context connection reuses the caller's session instead of opening a new one. It
            ' allows only one open reader at a time, which is why every reader below is closed
            ' before the next command is executed.
            sqlCnt = New SqlConnection("context connection=true")
            sqlCnt.Open()

            '--------------------------------------------------------------------------------
            ' Apro la Transazione
            '--------------------------------------------------------------------------------
            tr = sqlCnt.BeginTransaction()

            '--------------------------------------------------------------------------------
            ' Leggo il nome del server locale ed il SID dell'utente sql
            '--------------------------------------------------------------------------------
            strsql = "select @@servername, suser_sid(original_login())"


            ' The first query returns a single row with two columns: column 0 is the server name
            ' and column 1 is the SID of the original login.
            cmd = New SqlCommand(strsql, sqlCnt)
            cmd.Transaction = tr

            ' The same pattern repeats at every step. LineaProgrammaErrore is set just before the
            ' call. On an exception, SWErrore is raised and the message is built with that step
            ' number padded to four digits; for example, step 7 gives
            ' "[SPTipoProblema1RimuoviFornitoreContrattoTipoPrioritàAutorizzato - 0007] - "
            ' followed by the exception text. The message goes to the client through sqlPipe.Send,
            ' and the matching Else branch further down rolls back and sets -1.
            LineaProgrammaErrore = 1
            Try
                sqlRdr = cmd.ExecuteReader()
            Catch ex As Exception
                SWErrore = True
                StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                sqlPipe.Send(StringaErrore.ToString)
            End Try
            If Not SWErrore Then
                With sqlRdr
                    ' Without a row, NomeServerSql stays empty. The home-server test can then pass
                    ' only if the organization's HomeServer is blank too.
                    If .HasRows Then
                        .Read()
                        ' UCase and Trim make the later comparison with HomeServer ignore case and
                        ' surrounding blanks.
                        NomeServerSql = UCase(Trim(.GetString(0)))
                        Try
                            ' If column 1 cannot be assigned to the byte array, the fixed value
                            ' from StringToBinary is used instead and execution goes on without
                            ' raising SWErrore.
                            SIDUtenteSql = .GetValue(1)
                        Catch ex As Exception
                            SIDUtenteSql = StringToBinary("0x010100000000000512000000")
                        End Try
                    End If ' Fine Gestione record trovato
                    ' Closed before any further command, as the context connection requires.
                    .Close()
                End With ' sqlRdr	

                '-------------------------------------------------------------------------------
                ' Testo i diritti di accesso dell'utente che sta eseguendo la stored procedure.
                '-------------------------------------------------------------------------------
                LineaProgrammaErrore = 2
                Try
                    ' LX001 is called as a stored procedure with three integer inputs and one
                    ' integer output. Its result gates every step after it.
                    cmd = New SqlCommand("LX001", sqlCnt)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Transaction = tr
                Catch ex As Exception
                    SWErrore = True
                    StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                    sqlPipe.Send(StringaErrore.ToString)
                End Try

                If Not SWErrore Then
                    ' The parameter names must match those declared by LX001: @I_P01 carries the
                    ' day value, @I_P02 the month value, @I_P03 the enum value of ThisPrcName and
                    ' @O_P04 returns the result.
                    ParamName = "@I_P01"
                    Param2 = cmd.Parameters.Add(ParamName, SqlDbType.Int)
                    Param2.Value = I_Giorno
                    Param2.Direction = ParameterDirection.Input

                    ParamName = "@I_P02"
                    Param3 = cmd.Parameters.Add(ParamName, SqlDbType.Int)
                    Param3.Value = I_Mese
                    Param3.Direction = ParameterDirection.Input

                    ParamName = "@I_P03"
                    Param1 = cmd.Parameters.Add(ParamName, SqlDbType.Int)
                    Param1.Value = ThisPrcName
                    Param1.Direction = ParameterDirection.Input

                    ParamName = "@O_P04"
                    ReturnCifraturaParametrica = cmd.Parameters.Add(ParamName, SqlDbType.Int)
                    ' The output Value is read only after ExecuteNonQuery succeeds.
                    ReturnCifraturaParametrica.Direction = ParameterDirection.Output

                    LineaProgrammaErrore = 3
                    Try
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        SWErrore = True
                        StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                        sqlPipe.Send(StringaErrore.ToString)
                    End Try

                    If Not SWErrore Then
                        ' CInt throws if LX001 leaves the output as DBNull. That exception reaches
                        ' the outer Catch and ends with -1.
                        ReturnGetCifraturaParametrica = CInt(ReturnCifraturaParametrica.Value)
                        ' The year of the same DTEsecuzione, scaled by MOLTIPLICATORE and reduced
                        ' by DIVISORECORRETTO, must equal LX001's output. Otherwise the
                        ' transaction is rolled back with -3.
                        If ReturnGetCifraturaParametrica = (DatePart(DateInterval.Year, DTEsecuzione) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                            '-------------------------------------------------------------------------------
                            ' Verifico che la base dati non sia in fase di aggiornamento.
                            '-------------------------------------------------------------------------------
                            strsql = "select InAggiornamento from Configurazione"

                            ' Reads the update flag inside the same transaction, so it is
                            ' consistent with the checks that follow.
                            cmd = New SqlCommand(strsql, sqlCnt)
                            cmd.Transaction = tr

                            LineaProgrammaErrore = 4
                            Try
                                sqlRdr = cmd.ExecuteReader()
                            Catch ex As Exception
                                SWErrore = True
                                StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                                sqlPipe.Send(StringaErrore.ToString)
                            End Try
                            If Not SWErrore Then
                                With sqlRdr
                                    If .HasRows Then
                                        .Read()

                                        ' Only the first row is read. A NULL in InAggiornamento
                                        ' makes GetBoolean throw, which ends in the outer Catch
                                        ' with -1.
                                        InAggiornamento = .GetBoolean(0)
                                    Else
                                        '-------------------------------------------------------------------------------
                                        ' Errore violazione
                                        '-------------------------------------------------------------------------------
                                        InAggiornamento = True
                                    End If ' Fine Gestione record trovato
                                    .Close()
                                End With ' sqlRdr	

                                ' Work continues only when the database is not flagged as being
                                ' updated. Otherwise the result is -4.
                                If Not InAggiornamento Then

                                    '--------------------------------------------------------------------------------
                                    ' Leggo l'Organizzazione
                                    '--------------------------------------------------------------------------------
                                    GUIDBuffer = GUID_NULLO

                                    ' The organization row supplies HomeServer as well as
                                    ' confirming that the organization exists. A NULL HomeServer
                                    ' makes GetString(1) throw, which the outer Catch reports with
                                    ' -1.
                                    strsql = "select SIDOrganizzazione, HomeServer"
                                    strsql = strsql & " from Organizzazioni"
                                    strsql = strsql & " where SIDOrganizzazione = @SIDOrganizzazione"

                                    cmd = New SqlCommand(strsql, sqlCnt)
                                    cmd.Transaction = tr
                                    cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                                    LineaProgrammaErrore = 5
                                    Try
                                        sqlRdr = cmd.ExecuteReader()
                                    Catch ex As Exception
                                        SWErrore = True
                                        StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                                        sqlPipe.Send(StringaErrore.ToString)
                                    End Try
                                    If Not SWErrore Then
                                        With sqlRdr

                                            If .HasRows Then
                                                .Read()

                                                GUIDBuffer = .GetGuid(0)

                                                HomeServer = UCase(Trim(.GetString(1)))
                                            End If
                                            .Close()
                                        End With ' sqlRdr

                                        '-------------------------------------------------------------------------------
                                        ' Eseguo il test di HomeServer
                                        '-------------------------------------------------------------------------------
                                        If GUIDBuffer = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then
                                            ' The organization's home server must be this server
                                            ' or be blank. Otherwise nothing is changed and the
                                            ' result is -6.
                                            If HomeServer = NomeServerSql Or Trim(HomeServer) = "" Then

                                                ' A SIDTipoProblema1 equal to GUID_SISTEMA is
                                                ' refused with -7 before any lookup.
                                                If SIDTipoProblema1 <> GUID_SISTEMA Then
                                                    '--------------------------------------------------------------------------------
                                                    ' Leggo il Tipo Problema
                                                    '--------------------------------------------------------------------------------
                                                    GUIDBuffer = GUID_NULLO

                                                    ' The problem type must belong to the same
                                                    ' organization. Selecting SIDOrganizzazione lets the
                                                    ' shared GUIDBuffer comparison serve as the
                                                    ' existence test, and the result is -179 when the
                                                    ' type is absent.
                                                    strsql = "select SIDOrganizzazione"
                                                    strsql = strsql & " from TipiProblema1"
                                                    strsql = strsql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                    strsql = strsql & "   and SIDTipoProblema1 = @SIDTipoProblema1"

                                                    cmd = New SqlCommand(strsql, sqlCnt)
                                                    cmd.Transaction = tr
                                                    cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                    cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)

                                                    LineaProgrammaErrore = 6
                                                    Try
                                                        sqlRdr = cmd.ExecuteReader()
                                                    Catch ex As Exception
                                                        SWErrore = True
                                                        StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                                                        sqlPipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    If Not SWErrore Then
                                                        With sqlRdr

                                                            If .HasRows Then
                                                                .Read()

                                                                GUIDBuffer = .GetGuid(0)
                                                            End If
                                                            .Close()
                                                        End With ' sqlRdr

                                                        '-------------------------------------------------------------------------------
                                                        ' Eseguo il test di presenza del Tipo Problema
                                                        '-------------------------------------------------------------------------------
                                                        If GUIDBuffer = SIDOrganizzazione Then

                                                            '--------------------------------------------------------------------------------
                                                            ' Leggo il Contratto Tipo Priorità
                                                            '--------------------------------------------------------------------------------
                                                            GUIDBuffer = GUID_NULLO

                                                            ' After this lookup the pass condition is "row found
                                                            ' or SIDPriorità is GUID_NULLO". With a null
                                                            ' priority the lookup result is ignored; otherwise a
                                                            ' missing supplier, contract and priority row ends
                                                            ' with -49.
                                                            strsql = "select SIDOrganizzazione"
                                                            strsql = strsql & " from ContrattiTipiPriorità"
                                                            strsql = strsql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                            strsql = strsql & "   and SIDFornitore = @SIDFornitore"
                                                            strsql = strsql & "   and SIDContratto = @SIDContratto"
                                                            strsql = strsql & "   and SIDPriorità = @SIDPriorita"

                                                            cmd = New SqlCommand(strsql, sqlCnt)
                                                            cmd.Transaction = tr
                                                            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                            cmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                                            cmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                                            cmd.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)

                                                            LineaProgrammaErrore = 7
                                                            Try
                                                                sqlRdr = cmd.ExecuteReader()
                                                            Catch ex As Exception
                                                                SWErrore = True
                                                                StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                                                                sqlPipe.Send(StringaErrore.ToString)
                                                            End Try
                                                            If Not SWErrore Then
                                                                With sqlRdr

                                                                    If .HasRows Then
                                                                        .Read()

                                                                        GUIDBuffer = .GetGuid(0)
                                                                    End If
                                                                    .Close()
                                                                End With ' sqlRdr

                                                                '-------------------------------------------------------------------------------
                                                                ' Eseguo il test di presenza del Contratto Tipo Priorità
                                                                '-------------------------------------------------------------------------------
                                                                If GUIDBuffer = SIDOrganizzazione Or SIDPriorità = GUID_NULLO Then

                                                                    '--------------------------------------------------------------------------------
                                                                    ' Verifico la presenza dell'abbinamento da rimuovere
                                                                    '--------------------------------------------------------------------------------
                                                                    GUIDBuffer = GUID_NULLO

                                                                    ' The link must exist under all five keys. When no
                                                                    ' row matches, nothing is deleted and the result is
                                                                    ' -183.
                                                                    strsql = "select SIDOrganizzazione"
                                                                    strsql = strsql & " from TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati"
                                                                    strsql = strsql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                    strsql = strsql & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                    strsql = strsql & "   and SIDFornitore = @SIDFornitore"
                                                                    strsql = strsql & "   and SIDContratto = @SIDContratto"
                                                                    strsql = strsql & "   and SIDPriorità = @SIDPriorita"

                                                                    cmd = New SqlCommand(strsql, sqlCnt)
                                                                    cmd.Transaction = tr
                                                                    cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                    cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                                    cmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                                                    cmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                                                    cmd.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)

                                                                    LineaProgrammaErrore = 8
                                                                    Try
                                                                        sqlRdr = cmd.ExecuteReader()
                                                                    Catch ex As Exception
                                                                        SWErrore = True
                                                                        StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                                                                        sqlPipe.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If Not SWErrore Then
                                                                        With sqlRdr

                                                                            If .HasRows Then
                                                                                .Read()

                                                                                GUIDBuffer = .GetGuid(0)
                                                                            End If
                                                                            .Close()
                                                                        End With ' sqlRdr

                                                                        ' Entering here means the link exists. The count,
                                                                        ' delete and second count that follow all run in one
                                                                        ' transaction, so the second count sees the delete
                                                                        ' and a rollback can still undo it.
                                                                        If GUIDBuffer <> GUID_NULLO Then

                                                                            '-----------------------------------
                                                                            ' Modifica del 2008-10-10
                                                                            ' Prima di effettuare la cancellazione dell'abbinamento conto quanti problemi
                                                                            ' di terzo livello dello stesso tipo problema 1, senza preselezione su oggetto,
                                                                            ' risultano abbinati a un fornitore contratto tipo priorità autorizzato.
                                                                            '
                                                                            ' Poi cancello
                                                                            '
                                                                            ' Dopo la cancellazione conto ancora una volta quante preselezioni con i
                                                                            ' precedenti criteri sono presenti: se il conto prima della cancellazione è
                                                                            ' diverso dal conto fatto dopo la cancellazione, allora vuol dire che prima
                                                                            ' erano abbinate ed ora non più, quindi la rimozione viene annullata.
                                                                            '-----------------------------------
                                                                            strsql = "select count(*)"
                                                                            ' Counts the third-level problem types of this
                                                                            ' organization and first-level type whose
                                                                            ' SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata
                                                                            ' is 0 and for which
                                                                            ' dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato
                                                                            ' returns 1. Only organization and problem type are
                                                                            ' parameters; supplier, contract and priority come
                                                                            ' from each row's own default columns.
                                                                            strsql = strsql & " from TipiProblema3"
                                                                            strsql = strsql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                            strsql = strsql & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                            strsql = strsql & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                                                            strsql = strsql & "   and dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(SIDOrganizzazione,"
                                                                            strsql = strsql & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                            strsql = strsql & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                            strsql = strsql & "             SIDContrattoPredefinitoAperturaChiamata,"
                                                                            strsql = strsql & "             SIDPrioritàPredefinitoAperturaChiamata) = 1"

                                                                            cmd = New SqlCommand(strsql, sqlCnt)
                                                                            cmd.Transaction = tr
                                                                            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                            cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)

                                                                            LineaProgrammaErrore = 9
                                                                            Try
                                                                                sqlRdr = cmd.ExecuteReader()
                                                                            Catch ex As Exception
                                                                                SWErrore = True
                                                                                StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                                                                                sqlPipe.Send(StringaErrore.ToString)
                                                                            End Try
                                                                            If Not SWErrore Then
                                                                                With sqlRdr
                                                                                    If .HasRows Then
                                                                                        .Read()
                                                                                        ' count(*) without GROUP BY returns exactly one row,
                                                                                        ' so this reads the count, which is 0 when nothing
                                                                                        ' matches.
                                                                                        NumRec1FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato1 = .GetInt32(0)
                                                                                    End If ' Fine Gestione record trovato
                                                                                    .Close()
                                                                                End With ' sqlRdr	

                                                                                ' Uses the same five keys as the existence check
                                                                                ' above, so it removes the rows that check found.
                                                                                strsql = "delete from TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati"
                                                                                strsql = strsql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                strsql = strsql & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                                strsql = strsql & "   and SIDFornitore = @SIDFornitore"
                                                                                strsql = strsql & "   and SIDContratto = @SIDContratto"
                                                                                strsql = strsql & "   and SIDPriorità = @SIDPriorita"

                                                                                cmd = New SqlCommand(strsql, sqlCnt)
                                                                                cmd.Transaction = tr
                                                                                cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                                cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                                                cmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                                                                cmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                                                                cmd.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)

                                                                                LineaProgrammaErrore = 10
                                                                                Try
                                                                                    ' The affected-row count is not read here. Whether
                                                                                    ' the removal stands is decided by comparing the
                                                                                    ' counts taken before and after it.
                                                                                    cmd.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    SWErrore = True
                                                                                    StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                                                                                    sqlPipe.Send(StringaErrore.ToString)

                                                                                End Try

                                                                                If Not SWErrore Then

                                                                                    '-------------------------------------
                                                                                    ' Dopo la rimozione dell'abbinamento conto di nuovo, con gli stessi criteri,
                                                                                    ' i problemi di terzo livello abbinati a un fornitore contratto tipo priorità
                                                                                    ' autorizzato.
                                                                                    '-------------------------------------
                                                                                    strsql = "select count(*)"
                                                                                    ' Same query text and parameters as the first count,
                                                                                    ' so the two numbers can be compared directly.
                                                                                    strsql = strsql & " from TipiProblema3"
                                                                                    strsql = strsql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                    strsql = strsql & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                                    strsql = strsql & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                                                                    strsql = strsql & "   and dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(SIDOrganizzazione,"
                                                                                    strsql = strsql & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                    strsql = strsql & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                                    strsql = strsql & "             SIDContrattoPredefinitoAperturaChiamata,"
                                                                                    strsql = strsql & "             SIDPrioritàPredefinitoAperturaChiamata) = 1"

                                                                                    cmd = New SqlCommand(strsql, sqlCnt)
                                                                                    cmd.Transaction = tr
                                                                                    cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                                    cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)

                                                                                    LineaProgrammaErrore = 11
                                                                                    Try
                                                                                        sqlRdr = cmd.ExecuteReader()
                                                                                    Catch ex As Exception
                                                                                        SWErrore = True
                                                                                        StringaErrore = "[" & ThisPrcName.ToString & " - " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
                                                                                        sqlPipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Not SWErrore Then
                                                                                        With sqlRdr
                                                                                            If .HasRows Then
                                                                                                .Read()
                                                                                                NumRec2FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato1 = .GetInt32(0)
                                                                                            End If ' Fine Gestione record trovato
                                                                                            .Close()
                                                                                        End With ' sqlRdr	

                                                                                        ' Equal counts mean no third-level default depended
                                                                                        ' on the removed link, so the delete is committed.
                                                                                        ' For example, 5 before and 4 after means one row's
                                                                                        ' default supplier, contract and priority stopped
                                                                                        ' satisfying the function, so the delete is rolled
                                                                                        ' back with -389.
                                                                                        If NumRec1FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato1 = NumRec2FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato1 Then

                                                                                            '--------------------------------------------------------------------------------
                                                                                            ' Chiudo la Transazione
                                                                                            '--------------------------------------------------------------------------------
                                                                                            tr.Commit()

                                                                                            ' 6 is the only value that follows a commit.
                                                                                            Ritorno = 6

                                                                                        Else
                                                                                            tr.Rollback()
                                                                                            ' The rollback restores the deleted link, leaving
                                                                                            ' the table as it was before the call.
                                                                                            Ritorno = -389
                                                                                        End If
                                                                                    Else
                                                                                        tr.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If ' SWErrore (LineaProgrammaErrore = 11)

                                                                                Else
                                                                                    tr.Rollback()
                                                                                    Ritorno = -1
                                                                                End If ' SWErrore (LineaProgrammaErrore = 10)
                                                                            Else
                                                                                tr.Rollback()
                                                                                Ritorno = -1
                                                                            End If ' SWErrore (LineaProgrammaErrore = 9)

                                                                        Else
                                                                            tr.Rollback()
                                                                            ' Reached when the link to remove does not exist.
                                                                            Ritorno = -183
                                                                        End If
                                                                    Else
                                                                        tr.Rollback()
                                                                        Ritorno = -1
                                                                    End If ' SWErrore (LineaProgrammaErrore = 8)
                                                                Else
                                                                    tr.Rollback()
                                                                    ' Reached when SIDPriorità is not GUID_NULLO and no
                                                                    ' matching contract-priority row exists.
                                                                    Ritorno = -49
                                                                End If
                                                            Else
                                                                tr.Rollback()
                                                                Ritorno = -1
                                                            End If 'SWErrore (LineaProgrammaErrore = 7)
                                                        Else
                                                            tr.Rollback()
                                                            ' Reached when the problem type is not found in this
                                                            ' organization.
                                                            Ritorno = -179
                                                        End If 'GUIDBuffer = SIDOrganizzazione
                                                    Else
                                                        tr.Rollback()
                                                        Ritorno = -1
                                                    End If 'SWErrore (LineaProgrammaErrore = 6)
                                                Else
                                                    tr.Rollback()
                                                    Ritorno = -7
                                                End If 'SIDTipoProblema1 <> GUID_SISTEMA
                                            Else
                                                tr.Rollback()
                                                Ritorno = -6
                                            End If 'HomeServer = NomeServerSql Or Trim(HomeServer) = ""
                                        Else
                                            tr.Rollback()
                                            ' Reached when the organization is not found or
                                            ' SIDOrganizzazione is GUID_NULLO.
                                            Ritorno = -5
                                        End If 'GUIDBuffer = SIDOrganizzazione
                                    Else
                                        tr.Rollback()
                                        Ritorno = -1
                                    End If 'SWErrore (LineaProgrammaErrore = 5)
                                Else
                                    tr.Rollback()
                                    Ritorno = -4
                                End If 'InAggiornamento = False
                            Else
                                tr.Rollback()
                                Ritorno = -1
                            End If ' SWErrore (LineaProgrammaErrore = 4)
                        Else
                            tr.Rollback()
                            ' Reached when LX001's output differs from the year-derived value.
                            Ritorno = -3
                        End If 'ReturnGetCifraturaParametrica = (DatePart(DateInterval.Year, DTEsecuzione) * MOLTIPLICATORE) Mod DIVISORECORRETTO
                    Else
                        tr.Rollback()
                        Ritorno = -1
                    End If ' SWErrore (LineaProgrammaErrore = 3)
                Else
                    tr.Rollback()
                    Ritorno = -1
                End If ' SWErrore (LineaProgrammaErrore = 2)
            Else
                tr.Rollback()
                Ritorno = -1
            End If ' SWErrore (LineaProgrammaErrore = 1)
        Catch ex As Exception
            ' The outer Catch handles exceptions raised outside the per-step Try blocks. Its
            ' message shows the fixed step "0000" plus the last step reached; for example, a
            ' failure after step 5 reads "[... - 0000 - LP: 0005] - " followed by the exception
            ' text.
            StringaErrore = "[" & ThisPrcName.ToString & " - 0000" & " - LP: " & Right("0000" & LineaProgrammaErrore.ToString, 4) & "] - " & ex.Message
            sqlPipe.Send(StringaErrore.ToString)
            ' A reader left open by the exception is closed first, so the connection is free for
            ' the rollback.
            If Not sqlRdr Is Nothing AndAlso Not sqlRdr.IsClosed Then sqlRdr.Close()
            ' tr is still Nothing when the failure happened before BeginTransaction, for example
            ' in Open.
            If Not tr Is Nothing Then
                tr.Rollback()
            End If
            Ritorno = -1
        Finally
            ' Finally closes the connection on every path. On the early exit with 23, sqlCnt is
            ' still Nothing and the close is skipped.
            If Not sqlCnt Is Nothing Then
                sqlCnt.Close()
            End If
        End Try
    End Sub

End Class
