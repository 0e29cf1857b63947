' Removes one authorisation row that links a level-3 problem type to a support group. It runs as a
' SQL CLR procedure on the caller's context connection, inside one local transaction. Control
' moves through numbered steps: read the caller's details, check LX001 against the date, check
' that Configurazione is not in update, then confirm the organisation, home server, problem type,
' group and authorisation row. Each failure falls to an Else that rolls back and sets its own
' Ritorno code. The same count of problem-type rows is taken before and after the delete, and the
' routine commits only when the two counts agree.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Removes one row from TipiProblema3GruppiSupportoAutorizzatiAssegnazione and reports the
    ''' outcome in Ritorno. 6 means committed. 23 means the routine was called with
    ''' SwTestaDirittiEsecuzione set. -1 means a step failed and its message is in StringaErrore. -3
    ''' means the LX001 check did not match. -4 means Configurazione is in update. -5 means the
    ''' organisation is unknown. -6 means a different home server. -7 means a system problem type.
    ''' -181 means the problem type was not found. -51 means the group was not found. -183 means
    ''' there is no authorisation row. -389 means default-group validity changed. Every result other
    ''' than 6 rolls back.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPTipoProblema3RimuoviGruppoSupportoAutorizzatoAssegnazione( _
            <Out()> ByRef Ritorno As SqlInt32, _
            <Out()> ByRef StringaErrore As SqlString, _
            ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
            ByVal SIDOrganizzazione As SqlGuid, _
            ByVal SIDTipoProblema1 As SqlGuid, _
            ByVal SIDTipoProblema2 As SqlGuid, _
            ByVal SIDTipoProblema3 As SqlGuid, _
            ByVal SIDTipoGruppoSupporto1 As SqlGuid, _
            ByVal SIDTipoGruppoSupporto2 As SqlGuid, _
            ByVal SIDGruppoSupporto As SqlGuid)
        ' Starts False as a local Boolean. Any per-step Catch sets it True, and the If Not
        ' SwErrore after that step then sends control to a rollback with -1. Nothing resets it, so
        ' one failed step ends the whole chain.
        Dim SwErrore As Boolean

        ' Stays Nothing until BeginTransaction succeeds, which is why the outer handler tests it
        ' before trying to roll back.
        Dim Transazione As SqlTransaction

        ' Used in two ways. Its ToString gives the enum member's name for the bracketed prefix of
        ' every error message, and its numeric value is sent to LX001 as @I_P03.
        Dim CodAzione As TipoProcedura = TipoProcedura.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoAssegnazione

        ' Every step replaces CMD with a new SqlCommand bound to CNT and Transazione, so no
        ' parameters carry over from one step to the next.
        Dim CMD As SqlCommand
        ' The only connection. Every command, every reader and the transaction run on it, and the
        ' Finally block closes it on every exit.
        Dim CNT As SqlConnection

        Dim MyNow As DateTime
        ' MyToday and MyMonth are computed once and used only as the LX001 inputs @I_P01 and
        ' @I_P02.
        Dim MyToday As Integer
        Dim MyMonth As Integer
        ' Holds each SQL text and each LX001 parameter name in turn. Its value matters only at the
        ' moment a command or parameter is built from it.
        Dim SQ As String
        Dim AParam1 As SqlParameter
        Dim AParam2 As SqlParameter
        Dim AParam3 As SqlParameter
        ' Defaults to True, so the routine gets past step 4 only when a Configurazione row is
        ' actually read and says False.
        Dim SwInAggiornamento As Boolean = True
        ' Set just before each of the eleven steps. Both the per-step messages and the outer
        ' handler's "LP:" message print it, so a message always names the last step that was
        ' started.
        Dim Passo As Short = 0
        Dim OutPutParam1 As SqlParameter
        ' Receives the LX001 output parameter. Only its equality with the year-derived value is
        ' used.
        Dim RitornoI As Integer

        ' NumComando holds the count taken before the delete and NumRiga the count taken after it.
        ' Both start at 0, but select count(*) without a group by always returns exactly one row,
        ' so each is overwritten whenever its step succeeds.
        Dim NumComando As Integer = 0
        Dim NumRiga As Integer = 0

        ' Stays empty unless the organisation row is found. It is then compared only with
        ' ServerName in the home-server check.
        Dim MyHomeServer As String = ""
        ' The later assignment replaces the whole array reference, so the declared length of 86
        ' bytes does not limit the SID value read back.
        Dim MySidUserNetwork(85) As Byte
        Dim ServerName As String = ""
        ' Reused as the "found" marker for every lookup. Each query selects the SIDOrganizzazione
        ' column, so a hit makes this value equal to the input organisation. For example,
        ' organisation X found gives X = X and the check passes, while no row leaves GUID_NULLO
        ' and the result is -5.
        Dim CodiceInstallazione As Guid
        ' Each step's reader is stored here before it is aliased, so the outer handler can find
        ' and close whichever reader was open when an exception escaped.
        Dim MyReader As SqlDataReader = Nothing

        ' The pipe is captured once and used for every error message sent back to the client.
        Dim SqlPipeL As SqlPipe = SqlContext.Pipe

        CMD = Nothing

        ' The inner Try blocks turn per-step failures into -1 through the nesting. Only exceptions
        ' raised outside them, such as in GetString, GetBoolean or CInt, reach the outer Catch.
        ' The Finally also runs on the early Return with 23, when CNT is still Nothing.
        Try
            ' With the flag set, the routine returns 23 before opening a connection or a
            ' transaction, so nothing is read or changed.
            If SwTestaDirittiEsecuzione = True Then
                'Procedura non abilitata
                StringaErrore = ""
                ' StringaErrore is set to empty first, so both out parameters carry a value on
                ' this early exit.
                Ritorno = 23
                Return
            End If

            ' Now is read once, so the day, the month and the later year all come from the same
            ' moment. Reading it again around midnight or at year end could mix two dates.
            MyNow = Now
            ' This is plain arithmetic on the day of the month. For instance, if MOLTIPLICATORE
            ' were 7 and DIVISORE1 were 31, day 15 would give 105 Mod 31 = 12. The month below is
            ' handled the same way with DIVISORE2.
            MyToday = ((DatePart(DateInterval.Day, MyNow) * MOLTIPLICATORE) Mod DIVISORE1)
            MyMonth = ((DatePart(DateInterval.Month, MyNow) * MOLTIPLICATORE) Mod DIVISORE2)

            ' The context connection runs in the caller's session. The transaction begun next
            ' covers every read and the delete, so a rollback leaves the data as it was found.
            CNT = New SqlConnection("context connection=true")
            ' Open must succeed before BeginTransaction. If Open throws, Transazione is still
            ' Nothing and the outer handler skips the rollback.
            CNT.Open()

            'Setta il punto di ripristino
            Transazione = CNT.BeginTransaction()


            'Estrae dati del chiamante
            SQ = "select @@servername, suser_sid(original_login())"
            ' The server name and the caller's SID are read in one query. The name is upper-cased
            ' and trimmed so it can be compared with HomeServer below.
            CMD = New SqlCommand(SQ, CNT)
            ' SqlClient rejects a command on a connection with a pending local transaction unless
            ' the command's Transaction is set to that transaction. That is why every command
            ' below is given Transazione before it runs.
            CMD.Transaction = Transazione
            ' Step 1 covers only the ExecuteReader call. If it fails, control drops straight to
            ' the rollback in the outermost Else, with -1.
            Passo = 1

            Try
                MyReader = CMD.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                ' The message has the form "[<action> - 0001] - <text>", with the step number
                ' zero-padded to four digits. Passo 3 gives "0003". The message is sent to the
                ' client pipe as well as returned in StringaErrore.
                StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                SqlPipeL.Send(StringaErrore.ToString)
            End Try
            If Not SwErrore Then
                ' myReader1 refers to the same reader object as MyReader. Closing it therefore
                ' also makes MyReader.IsClosed true for the outer handler's check.
                Dim myReader1 As SqlDataReader = MyReader

                ' If no row comes back, ServerName stays empty. The home-server check then passes
                ' only when HomeServer is blank.
                If myReader1.HasRows Then
                    ' A select without a from clause returns a single row, so reading only the
                    ' first row loses nothing.
                    myReader1.Read()

                    ' If @@servername came back NULL, GetString would throw. That exception is
                    ' outside any inner Try, so it reaches the outer handler with "LP: 0001".
                    ServerName = UCase(Trim(myReader1.GetString(0)))

                    Try
                        ' If the SID column cannot be cast to Byte(), for example when it is
                        ' DBNull, the fixed literal below is used instead and the routine carries
                        ' on.
                        MySidUserNetwork = CType(myReader1.GetValue(1), Byte())
                    Catch ex As Exception
                        MySidUserNetwork = StringToBinary("0x010100000000000512000000")
                    End Try
                End If

                ' The context connection allows only one open reader at a time. Each reader is
                ' closed before the next command runs, or that command fails.
                myReader1.Close()
                ' Clearing the alias leaves MyReader still pointing at the closed reader, which
                ' the outer handler's IsClosed test then skips.
                myReader1 = Nothing

                ' Step 2 covers only building the LX001 command. The parameters are added outside
                ' this Try, so an exception while adding them reaches the outer handler instead.
                Passo = 2
                Try
                    CMD = New SqlCommand("LX001", CNT)
                    ' With CommandType.StoredProcedure, the text "LX001" is taken as a procedure
                    ' name, and the parameters below are matched by name rather than by position.
                    CMD.CommandType = CommandType.StoredProcedure
                    CMD.Transaction = Transazione
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                    SqlPipeL.Send(StringaErrore.ToString)
                End Try
                If Not SwErrore Then
                    SQ = "@I_P01"
                    AParam1 = CMD.Parameters.Add(SQ, SqlDbType.Int)
                    ' The day-of-month value, already scaled and reduced with DIVISORE1.
                    AParam1.Value = MyToday
                    AParam1.Direction = ParameterDirection.Input

                    SQ = "@I_P02"
                    AParam2 = CMD.Parameters.Add(SQ, SqlDbType.Int)
                    ' The month value, reduced with DIVISORE2 instead of DIVISORE1.
                    AParam2.Value = MyMonth
                    AParam2.Direction = ParameterDirection.Input

                    SQ = "@I_P03"
                    AParam3 = CMD.Parameters.Add(SQ, SqlDbType.Int)
                    ' The action code is passed as its integer enum value, so LX001 receives the
                    ' number behind CodAzione.
                    AParam3.Value = CodAzione
                    AParam3.Direction = ParameterDirection.Input

                    SQ = "@O_P04"
                    ' @O_P04 is an output only parameter, and its Value is filled in only after
                    ' ExecuteNonQuery returns.
                    OutPutParam1 = CMD.Parameters.Add(SQ, SqlDbType.Int)
                    OutPutParam1.Direction = ParameterDirection.Output

                    ' Step 3 is the LX001 call itself. A call that throws rolls back with -1,
                    ' while a call that succeeds with the wrong output rolls back with -3.
                    Passo = 3
                    Try
                        ' The rows-affected result is ignored. Only the output parameter decides
                        ' whether the routine goes on.
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                        SqlPipeL.Send(StringaErrore.ToString)
                    End Try
                    If Not SwErrore Then
                        ' If the output parameter comes back DBNull, CInt throws. The outer
                        ' handler then returns -1 with the "LP:" tag.
                        RitornoI = CInt(OutPutParam1.Value)

                        ' The LX001 output must equal the year scaled the same way as the day and
                        ' month: (year * MOLTIPLICATORE) Mod DIVISORECORRETTO. The year comes from
                        ' the same MyNow, so all three values describe one instant. Any other
                        ' value returns -3.
                        If RitornoI = (((DatePart(DateInterval.Year, MyNow)) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                            ' Configurazione is read without a where clause. The routine acts on
                            ' whichever row comes back first and ignores any others.
                            SQ = "select InAggiornamento from Configurazione"
                            CMD = New SqlCommand(SQ, CNT)
                            CMD.Transaction = Transazione

                            ' Step 4 only runs the Configurazione query. A failure here rolls back
                            ' with -1, while a value of True rolls back with -4.
                            Passo = 4
                            Try
                                MyReader = CMD.ExecuteReader()
                            Catch ex As Exception
                                SwErrore = True
                                StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                                SqlPipeL.Send(StringaErrore.ToString)
                            End Try

                            If Not SwErrore Then
                                Dim myReader2 As SqlDataReader = MyReader

                                ' A missing Configurazione row is treated as being in update and
                                ' returns -4. Only the first row is read.
                                If myReader2.HasRows Then
                                    myReader2.Read()
                                    ' A NULL InAggiornamento makes GetBoolean throw while this
                                    ' reader is still open. The outer handler then closes it and
                                    ' returns -1 with the "LP:" tag.
                                    SwInAggiornamento = myReader2.GetBoolean(0)
                                Else
                                    SwInAggiornamento = True
                                End If
                                ' Closed before the organisation lookup runs on the same
                                ' connection.
                                myReader2.Close()
                                myReader2 = Nothing

                                If Not SwInAggiornamento Then
                                    ' CodiceInstallazione is reset to GUID_NULLO before each
                                    ' lookup. A lookup that finds no row then leaves GUID_NULLO
                                    ' instead of the key found by the previous step, and the
                                    ' comparison after it fails.
                                    CodiceInstallazione = GUID_NULLO

                                    ' The lookup selects SIDOrganizzazione itself, so the equality
                                    ' test that follows also serves as the existence check.
                                    SQ = "select SIDOrganizzazione, HomeServer"
                                    SQ += " from Organizzazioni"
                                    SQ += " where SIDOrganizzazione = @SIDOrganizzazione"
                                    CMD = New SqlCommand(SQ, CNT)
                                    CMD.Transaction = Transazione
                                    ' Every key is bound as a uniqueidentifier parameter, here and
                                    ' in all later steps, so no key value is placed in the SQL
                                    ' text.
                                    CMD.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione

                                    ' Step 5 is the organisation query. A failure rolls back with
                                    ' -1. A missing organisation, or a GUID_NULLO organisation
                                    ' key, gives -5.
                                    Passo = 5
                                    Try
                                        MyReader = CMD.ExecuteReader()
                                    Catch ex As Exception
                                        SwErrore = True
                                        StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                                        SqlPipeL.Send(StringaErrore.ToString)
                                    End Try

                                    If Not SwErrore Then
                                        Dim myReader3 As SqlDataReader = MyReader

                                        If myReader3.HasRows Then
                                            myReader3.Read()

                                            ' Only one row is read. If several rows matched, the
                                            ' first one decides CodiceInstallazione and
                                            ' MyHomeServer.
                                            CodiceInstallazione = myReader3.GetGuid(0)
                                            ' A null HomeServer makes GetString throw. The outer
                                            ' handler then returns -1.
                                            MyHomeServer = UCase(Trim(myReader3.GetString(1)))
                                        End If

                                        ' Closed before any of the checks below, so a rollback on
                                        ' those paths never runs with a reader still open.
                                        myReader3.Close()
                                        myReader3 = Nothing

                                        ' The organisation must exist. The GUID_NULLO test stops a
                                        ' null key from passing just because a missed lookup also
                                        ' leaves GUID_NULLO.
                                        If CodiceInstallazione = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then
                                            ' A blank HomeServer accepts any server. Otherwise it
                                            ' must equal this server's name, both upper-cased and
                                            ' trimmed, or the result is -6.
                                            If MyHomeServer = ServerName Or Trim(MyHomeServer) = "" Then
                                                ' Problem types under GUID_SISTEMA are rejected with
                                                ' -7 before any table is read for them.
                                                If SIDTipoProblema1 <> GUID_SISTEMA Then
                                                    ' Reset before the TipiProblema3 lookup, so only a
                                                    ' row found now can let the -181 check pass.
                                                    CodiceInstallazione = GUID_NULLO

                                                    ' All four keys, the organisation plus the three
                                                    ' problem-type levels, must match a single
                                                    ' TipiProblema3 row.
                                                    SQ = "select SIDOrganizzazione"
                                                    SQ += " from TipiProblema3"
                                                    SQ += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                    SQ += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                    SQ += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                    SQ += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                                    CMD = New SqlCommand(SQ, CNT)
                                                    CMD.Transaction = Transazione
                                                    CMD.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                    CMD.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                                    CMD.Parameters.Add("@SIDTipoProblema2", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema2
                                                    CMD.Parameters.Add("@SIDTipoProblema3", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema3

                                                    ' Step 6 is the problem-type query. A failure rolls
                                                    ' back with -1.
                                                    Passo = 6
                                                    Try
                                                        MyReader = CMD.ExecuteReader()
                                                    Catch ex As Exception
                                                        SwErrore = True
                                                        StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                                                        SqlPipeL.Send(StringaErrore.ToString)
                                                    End Try

                                                    If Not SwErrore Then
                                                        Dim myReader4 As SqlDataReader = MyReader

                                                        If myReader4.HasRows Then
                                                            myReader4.Read()

                                                            CodiceInstallazione = myReader4.GetGuid(0)
                                                        End If

                                                        ' Closed before the group lookup that follows on the
                                                        ' same connection.
                                                        myReader4.Close()
                                                        myReader4 = Nothing

                                                        ' The level-3 problem type must exist for this
                                                        ' organisation, or the result is -181.
                                                        If CodiceInstallazione = SIDOrganizzazione Then
                                                            ' Reset before the group lookup. Without it, the
                                                            ' problem-type hit would still equal
                                                            ' SIDOrganizzazione, and the group check would pass
                                                            ' for a group that does not exist.
                                                            CodiceInstallazione = GUID_NULLO

                                                            ' The group lookup is keyed by the organisation,
                                                            ' both group-type levels and the group itself.
                                                            SQ = "select SIDOrganizzazione"
                                                            SQ += " from GruppiSupporto"
                                                            SQ += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                            SQ += "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                                                            SQ += "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                                                            SQ += "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                                                            CMD = New SqlCommand(SQ, CNT)
                                                            CMD.Transaction = Transazione
                                                            CMD.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                            CMD.Parameters.Add("@SIDTipoGruppoSupporto1", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto1
                                                            CMD.Parameters.Add("@SIDTipoGruppoSupporto2", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto2
                                                            CMD.Parameters.Add("@SIDGruppoSupporto", SqlDbType.UniqueIdentifier).Value = SIDGruppoSupporto

                                                            ' Step 7 is the group query. A failure rolls back
                                                            ' with -1.
                                                            Passo = 7
                                                            Try
                                                                MyReader = CMD.ExecuteReader()
                                                            Catch ex As Exception
                                                                SwErrore = True
                                                                StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                                                                SqlPipeL.Send(StringaErrore.ToString)
                                                            End Try

                                                            If Not SwErrore Then
                                                                Dim myReader5 As SqlDataReader = MyReader

                                                                If myReader5.HasRows Then
                                                                    myReader5.Read()

                                                                    CodiceInstallazione = myReader5.GetGuid(0)
                                                                End If

                                                                myReader5.Close()
                                                                myReader5 = Nothing

                                                                ' A GUID_NULLO group key passes this check even when
                                                                ' no GruppiSupporto row matches. Any other key must
                                                                ' exist for this organisation, or the result is -51.
                                                                If CodiceInstallazione = SIDOrganizzazione Or SIDGruppoSupporto = GUID_NULLO Then
                                                                    ' Reset before the authorisation lookup. The test
                                                                    ' after that lookup compares with GUID_NULLO, so any
                                                                    ' hit counts as found.
                                                                    CodiceInstallazione = GUID_NULLO

                                                                    ' All seven keys identify the authorisation row. The
                                                                    ' delete below uses the same seven keys, so it
                                                                    ' targets the same rows this lookup matched.
                                                                    SQ = "select SIDOrganizzazione"
                                                                    SQ += " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                                                                    SQ += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                    SQ += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                    SQ += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                                    SQ += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                                                    SQ += "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                                                                    SQ += "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                                                                    SQ += "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                                                                    CMD = New SqlCommand(SQ, CNT)
                                                                    CMD.Transaction = Transazione
                                                                    CMD.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                                    CMD.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                                                    CMD.Parameters.Add("@SIDTipoProblema2", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema2
                                                                    CMD.Parameters.Add("@SIDTipoProblema3", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema3
                                                                    CMD.Parameters.Add("@SIDTipoGruppoSupporto1", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto1
                                                                    CMD.Parameters.Add("@SIDTipoGruppoSupporto2", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto2
                                                                    CMD.Parameters.Add("@SIDGruppoSupporto", SqlDbType.UniqueIdentifier).Value = SIDGruppoSupporto

                                                                    ' Step 8 is the authorisation query. A failure rolls
                                                                    ' back with -1, and a query that finds nothing gives
                                                                    ' -183.
                                                                    Passo = 8
                                                                    Try
                                                                        MyReader = CMD.ExecuteReader()
                                                                    Catch ex As Exception
                                                                        SwErrore = True
                                                                        StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                                                                        SqlPipeL.Send(StringaErrore.ToString)
                                                                    End Try

                                                                    If Not SwErrore Then
                                                                        Dim myReader6 As SqlDataReader = MyReader

                                                                        If myReader6.HasRows Then
                                                                            myReader6.Read()

                                                                            CodiceInstallazione = myReader6.GetGuid(0)
                                                                        End If

                                                                        ' Closed before the count query, which needs the
                                                                        ' connection free for its own reader.
                                                                        myReader6.Close()
                                                                        myReader6 = Nothing

                                                                        ' The authorisation row must exist before anything
                                                                        ' is deleted. Without it the result is -183 and
                                                                        ' nothing changes.
                                                                        If CodiceInstallazione <> GUID_NULLO Then
                                                                            ' This counts, for this one problem type, the rows
                                                                            ' whose default opening group is still authorised
                                                                            ' according to the function. It skips rows where the
                                                                            ' default group is chosen on the object. It runs
                                                                            ' before the delete so the same query can be
                                                                            ' repeated afterwards, and the two counts compared.
                                                                            SQ = "select count(*)"
                                                                            ' The count is taken on TipiProblema3, not on the
                                                                            ' authorisation table. The delete leaves these rows
                                                                            ' untouched, so the count can change only through
                                                                            ' the function's result for the default group.
                                                                            SQ += " from TipiProblema3"
                                                                            SQ += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                            SQ += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                            SQ += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                                            SQ += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                                                            SQ += "   and SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata = 0"
                                                                            SQ += "   and dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(SIDOrganizzazione,"
                                                                            SQ += "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                            SQ += "             SIDTipoGruppoSupporto1PredefinitoAperturaChiamata,"
                                                                            SQ += "             SIDTipoGruppoSupporto2PredefinitoAperturaChiamata,"
                                                                            SQ += "             SIDGruppoSupportoPredefinitoAperturaChiamata) = 1"
                                                                            CMD = New SqlCommand(SQ, CNT)
                                                                            CMD.Transaction = Transazione
                                                                            ' Only the four problem-type keys are bound, and the
                                                                            ' group parameters play no part. The count covers
                                                                            ' the whole problem type, whichever group is being
                                                                            ' removed.
                                                                            CMD.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                                            CMD.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                                                            CMD.Parameters.Add("@SIDTipoProblema2", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema2
                                                                            CMD.Parameters.Add("@SIDTipoProblema3", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema3

                                                                            ' Step 9 is the count before the delete. A failure
                                                                            ' rolls back with -1 before anything has been
                                                                            ' deleted.
                                                                            Passo = 9
                                                                            Try
                                                                                MyReader = CMD.ExecuteReader()
                                                                            Catch ex As Exception
                                                                                SwErrore = True
                                                                                StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                                                                                SqlPipeL.Send(StringaErrore.ToString)
                                                                            End Try

                                                                            If Not SwErrore Then
                                                                                Dim myReader7 As SqlDataReader = MyReader

                                                                                If myReader7.HasRows Then
                                                                                    myReader7.Read()

                                                                                    ' count(*) returns an int, so GetInt32 reads it
                                                                                    ' directly. Its single row is always present.
                                                                                    NumComando = myReader7.GetInt32(0)
                                                                                End If

                                                                                ' Must be closed before the delete runs on the same
                                                                                ' context connection.
                                                                                myReader7.Close()
                                                                                myReader7 = Nothing

                                                                                ' The delete runs inside the transaction so the
                                                                                ' recount can see its effect and a rollback can
                                                                                ' still undo it.
                                                                                SQ = "delete from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                                                                                ' The where clause repeats the step-8 lookup key for
                                                                                ' key, so the delete is limited to what was
                                                                                ' confirmed there.
                                                                                SQ += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                SQ += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                                SQ += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                                                SQ += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                                                                SQ += "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                                                                                SQ += "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                                                                                SQ += "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                                                                                CMD = New SqlCommand(SQ, CNT)
                                                                                CMD.Transaction = Transazione
                                                                                CMD.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                                                CMD.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                                                                CMD.Parameters.Add("@SIDTipoProblema2", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema2
                                                                                CMD.Parameters.Add("@SIDTipoProblema3", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema3
                                                                                CMD.Parameters.Add("@SIDTipoGruppoSupporto1", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto1
                                                                                CMD.Parameters.Add("@SIDTipoGruppoSupporto2", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto2
                                                                                CMD.Parameters.Add("@SIDGruppoSupporto", SqlDbType.UniqueIdentifier).Value = SIDGruppoSupporto

                                                                                ' Step 10 is the delete itself. A failure rolls back
                                                                                ' with -1.
                                                                                Passo = 10
                                                                                Try
                                                                                    ' The rows-affected count is not checked. The step-8
                                                                                    ' lookup with the same seven keys already showed
                                                                                    ' that a matching row existed.
                                                                                    CMD.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    SwErrore = True
                                                                                    StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                                                                                    SqlPipeL.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                If Not SwErrore Then
                                                                                    ' This is the same count as before the delete, run
                                                                                    ' in the same transaction so it sees the deleted row
                                                                                    ' as gone. Keep this query identical to the earlier
                                                                                    ' one, or the comparison below means nothing.
                                                                                    SQ = "select count(*)"
                                                                                    SQ += " from TipiProblema3"
                                                                                    SQ += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                    SQ += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                                    SQ += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                                                    SQ += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                                                                    SQ += "   and SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata = 0"
                                                                                    SQ += "   and dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(SIDOrganizzazione,"
                                                                                    SQ += "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                    SQ += "             SIDTipoGruppoSupporto1PredefinitoAperturaChiamata,"
                                                                                    SQ += "             SIDTipoGruppoSupporto2PredefinitoAperturaChiamata,"
                                                                                    SQ += "             SIDGruppoSupportoPredefinitoAperturaChiamata) = 1"
                                                                                    CMD = New SqlCommand(SQ, CNT)
                                                                                    CMD.Transaction = Transazione
                                                                                    ' The same four keys as before the delete are bound,
                                                                                    ' so both counts cover the same set of TipiProblema3
                                                                                    ' rows.
                                                                                    CMD.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                                                    CMD.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                                                                    CMD.Parameters.Add("@SIDTipoProblema2", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema2
                                                                                    CMD.Parameters.Add("@SIDTipoProblema3", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema3

                                                                                    ' Step 11 is the recount after the delete. A failure
                                                                                    ' rolls back with -1, which also undoes the delete.
                                                                                    Passo = 11
                                                                                    Try
                                                                                        MyReader = CMD.ExecuteReader()
                                                                                    Catch ex As Exception
                                                                                        SwErrore = True
                                                                                        StringaErrore = "[" & CodAzione.ToString & " - " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
                                                                                        SqlPipeL.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If Not SwErrore Then
                                                                                        Dim myReader8 As SqlDataReader = MyReader

                                                                                        If myReader8.HasRows Then
                                                                                            myReader8.Read()

                                                                                            ' Overwrites the 0 default. Because count(*) always
                                                                                            ' yields one row, NumRiga is a real count whenever
                                                                                            ' this step succeeds.
                                                                                            NumRiga = myReader8.GetInt32(0)
                                                                                        End If

                                                                                        ' Closed before the commit or rollback below, so
                                                                                        ' neither runs with a reader still open.
                                                                                        myReader8.Close()
                                                                                        myReader8 = Nothing

                                                                                        ' Commit only when the delete left the count
                                                                                        ' unchanged. For example, 1 before and 1 after
                                                                                        ' commits and returns 6. If the removed group was
                                                                                        ' this problem type's default, the count goes from 1
                                                                                        ' to 0, so the delete is rolled back with -389.
                                                                                        If NumComando = NumRiga Then
                                                                                            ' This is the only point where the delete becomes
                                                                                            ' permanent. Every other path in the chain ends in
                                                                                            ' Rollback.
                                                                                            Transazione.Commit()

                                                                                            ' 6 is the only success code the routine sets.
                                                                                            Ritorno = 6
                                                                                        Else
                                                                                            ' Rolling back restores the deleted authorisation
                                                                                            ' row as well as ending the transaction.
                                                                                            Transazione.Rollback()

                                                                                            ' For example, NumComando 2 and NumRiga 1 means one
                                                                                            ' problem-type row lost an authorised default group,
                                                                                            ' so the removal is refused.
                                                                                            Ritorno = -389
                                                                                        End If
                                                                                    Else
                                                                                        ' The recount at step 11 failed after the delete had
                                                                                        ' already run. The rollback puts the row back.
                                                                                        Transazione.Rollback()

                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' The delete at step 10 threw, so the row may or may
                                                                                    ' not have been touched. The rollback restores the
                                                                                    ' state read at the start.
                                                                                    Transazione.Rollback()

                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                ' The count at step 9 failed, so nothing had been
                                                                                ' deleted yet.
                                                                                Transazione.Rollback()

                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            ' Reached when step 8 found no row matching all
                                                                            ' seven keys, so there is nothing to remove.
                                                                            Transazione.Rollback()

                                                                            'il gruppo supporto passato non è autorizzato all'assegnazione
                                                                            'il problema passato col gruppo supporto non coesistono in alcuna autorizzazione
                                                                            Ritorno = -183
                                                                        End If
                                                                    Else
                                                                        ' The authorisation query at step 8 threw.
                                                                        Transazione.Rollback()

                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    ' The group key was not GUID_NULLO and no
                                                                    ' GruppiSupporto row matched it for this
                                                                    ' organisation.
                                                                    Transazione.Rollback()

                                                                    Ritorno = -51
                                                                End If
                                                            Else
                                                                ' The group query at step 7 threw.
                                                                Transazione.Rollback()

                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            ' No TipiProblema3 row matched the organisation and
                                                            ' the three problem-type keys.
                                                            Transazione.Rollback()

                                                            Ritorno = -181
                                                        End If
                                                    Else
                                                        ' The problem-type query at step 6 threw.
                                                        Transazione.Rollback()

                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    ' SIDTipoProblema1 equals GUID_SISTEMA, so the
                                                    ' routine stops before reading any problem-type
                                                    ' table.
                                                    Transazione.Rollback()

                                                    Ritorno = -7
                                                End If
                                            Else
                                                ' HomeServer was not blank and did not equal this
                                                ' server's name. For example, "SRV2" against "SRV1"
                                                ' ends here, while "SRV1 " matches once both sides
                                                ' are trimmed.
                                                Transazione.Rollback()

                                                Ritorno = -6
                                            End If
                                        Else
                                            ' Either no Organizzazioni row matched, or the
                                            ' organisation key was GUID_NULLO.
                                            Transazione.Rollback()

                                            Ritorno = -5
                                        End If
                                    Else
                                        ' The organisation query at step 5 threw.
                                        Transazione.Rollback()

                                        Ritorno = -1
                                    End If
                                Else
                                    ' Configurazione reported InAggiornamento as True, or returned
                                    ' no row at all.
                                    Transazione.Rollback()

                                    Ritorno = -4
                                End If
                            Else
                                ' The Configurazione query at step 4 threw.
                                Transazione.Rollback()

                                Ritorno = -1
                            End If
                        Else
                            ' LX001 ran but its output did not equal the year-derived value.
                            Transazione.Rollback()

                            Ritorno = -3
                        End If
                    Else
                        ' The LX001 call at step 3 threw.
                        Transazione.Rollback()

                        Ritorno = -1
                    End If
                Else
                    ' Building the LX001 command at step 2 threw.
                    Transazione.Rollback()

                    Ritorno = -1
                End If
            Else
                ' The first query at step 1 threw.
                Transazione.Rollback()

                Ritorno = -1
            End If
        Catch ex As Exception
            ' The "0000 - LP:" tag marks an exception raised outside the per-step handlers. The
            ' number after it is the last Passo reached, which shows where the failure happened.
            StringaErrore = "[" & CodAzione.ToString & " - 0000 - LP: " & Right("0000" & CStr(Passo), 4) & "] - " & ex.Message
            ' Unlike the per-step messages, this one is the only report of the failure, because
            ' none of the nested Else branches ran.
            SqlPipeL.Send(StringaErrore.ToString)

            ' On normal paths every reader is closed right after use. This line covers exceptions
            ' thrown while a reader was still open, such as GetString at steps 1 and 5 or
            ' GetBoolean at step 4.
            If Not MyReader Is Nothing AndAlso Not MyReader.IsClosed Then MyReader.Close()
            ' If the exception came before BeginTransaction, Transazione is Nothing and there is
            ' nothing to roll back.
            If Not Transazione Is Nothing Then
                ' Undoes the reads' locks and any delete already made.
                Transazione.Rollback()
            End If

            ' Every exception caught here ends with -1, whatever step it came from.
            Ritorno = -1
        Finally
            ' CNT is Nothing on the early return with 23, because no connection was ever created.
            If Not CNT Is Nothing Then
                ' Closing the context connection releases it back to the caller's session once the
                ' routine ends.
                CNT.Close()
            End If
        End Try
    End Sub
End Class
