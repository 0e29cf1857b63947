' Implements a SQL Server CLR stored procedure that deletes one row from
' TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati. The row is keyed by organization, both
' problem-type identifiers, supplier, contract and coverage, and all work runs in one transaction
' on the caller's context connection. Before deleting, it runs checks in a fixed order: a
' date-derived value exchanged with the LX001 procedure, the Configurazione flag, the organization
' and its home server against the current instance, the problem type, the contract coverage and
' whether the row exists. Each failed check rolls back and puts its own negative code in Ritorno.
' After deleting, it counts matching TipiProblema3 rows again and commits only if that count has
' not changed.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

#Region "XXX_SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato"

    ''' <summary>
    ''' Ritorno carries the outcome: 23 for the execution-rights probe, 6 after a commit, -1 after
    ''' any query or setup exception, and a specific negative code for each failed check (-3, -4,
    ''' -5, -6, -7, -180, -50, -183, -389). StringaErrore is set only on the probe path and when an
    ''' exception is caught, so on the other paths the caller should rely on Ritorno alone.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato(<Out()> ByRef Ritorno As SqlInt32, _
                                                                                       <Out()> ByRef StringaErrore As SqlString, _
                                                                                       ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                                                                       ByVal SIDOrganizzazione As SqlGuid, _
                                                                                       ByVal SIDTipoProblema1 As SqlGuid, _
                                                                                       ByVal SIDTipoProblema2 As SqlGuid, _
                                                                                       ByVal SIDFornitore As SqlGuid, _
                                                                                       ByVal SIDContratto As SqlGuid, _
                                                                                       ByVal SIDCopertura As SqlGuid)
        ' Used twice: its name labels every error message, and its numeric value is passed to
        ' LX001 as @I_P03.
        Dim TipoProcedura As TipoProcedura = TipoProcedura.SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato
        ' Cmd is replaced by a new command for each step, and each new command is enlisted in Trn
        ' so every read and the delete see the same transactional state.
        Dim Cmd As SqlCommand = Nothing
        Dim Cnt As SqlConnection
        Dim Trn As SqlTransaction

        ' Parameters for the LX001 call. The three input parameters carry the two date-derived
        ' values and the procedure identifier, and the output parameter returns the value checked
        ' against the year.
        Dim parOI_P01 As SqlParameter
        Dim parOI_P02 As SqlParameter
        Dim parOI_P03 As SqlParameter
        Dim parOO_P04 As SqlParameter

        ' One reader variable is reused for every query, so each reader must be closed before the
        ' next command runs on the same connection.
        Dim Rec As SqlDataReader = Nothing

        Dim sTmp As String

        ' Set by any caught query exception. Every later stage is guarded by it, so the first
        ' failure skips all remaining steps and falls through to a rollback with Ritorno = -1.
        Dim SWErrore As Boolean

        ' Filled from Organizzazioni and compared with LabelXIstanza. An empty value means the
        ' organization is not tied to a particular instance.
        Dim HomeServer As String = ""
        ' Defaults to True so that, if Configurazione returns no row, the procedure treats the
        ' database as being updated and refuses to run.
        Dim SwAggiornamentoInCorso As Boolean = True

        ' Scratch identifier reused across the lookups. Each lookup resets it to GUID_NULLO first,
        ' so a query that returns no row leaves it at GUID_NULLO and the comparison that follows
        ' fails.
        Dim SIDOrg As Guid

        ' Counts of matching TipiProblema3 rows taken before and after the delete. They start at
        ' zero, so an empty result reads as zero on both sides.
        Dim QtaPrimaCancellazione As Integer = 0
        Dim QtaDopoCancellazione As Integer = 0

        ' Now is read once, so the day, month and year used in the checks all come from the same
        ' instant, even if the call runs across midnight or a month or year boundary.
        Dim DataEsecuzioneStoredProcedure As DateTime

        ' Receives LX001's @O_P04 output and must equal the value computed from the year before
        ' any database work goes ahead.
        Dim IstAtt As Integer

        Dim Licenza1 As Integer
        Dim Licenza2 As Integer

        ' Overwritten by the second column of the first query when that query returns a row.
        Dim binXIstanza As Byte() = New Byte(85) {}
        Dim LabelXIstanza As String = ""
        ' Messages sent through the pipe go to the calling client as informational output,
        ' alongside the StringaErrore output parameter.
        Dim SPPipe As SqlPipe = SqlContext.Pipe

        ' Records which step is running. Error messages show it zero-padded to four digits: step 3
        ' gives "0003" and step 10 gives "0010".
        Dim LastParameter As Short = 0

        Try
            ' When the caller only probes for execution rights, the procedure returns 23 at once.
            ' No connection is opened, and the Finally block sees Cnt as Nothing.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            DataEsecuzioneStoredProcedure = Now

            ' Derives two values from the current date, the day for the first and the month for
            ' the second, each multiplied by MOLTIPLICATORE and reduced modulo its own divisor, so
            ' both change from day to day and from month to month.
            Licenza1 = ((DatePart(DateInterval.Day, DataEsecuzioneStoredProcedure) * MOLTIPLICATORE) Mod DIVISORE1)
            Licenza2 = ((DatePart(DateInterval.Month, DataEsecuzioneStoredProcedure) * MOLTIPLICATORE) Mod DIVISORE2)

            ' The context connection reuses the session of the calling SQL Server command, so no
            ' credentials or server name are needed, and the queries run with the caller's rights.
            Cnt = New SqlConnection("context connection=true")
            Cnt.Open()

            ' Everything after this point runs inside this transaction. Every exit path below
            ' either commits once or rolls back once.
            Trn = Cnt.BeginTransaction

            ' Step 1 reads the instance name for the home-server check and the security identifier
            ' of the original login.
            sTmp = "select @@servername, suser_sid(original_login())"
            Cmd = New SqlCommand(sTmp, Cnt)
            Cmd.Transaction = Trn

            LastParameter = 1
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                SWErrore = True
                ' Message format is "[<procedure name> - <step>] - <exception text>", for example
                ' "[SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato - 0001] -
                ' ...". The same pattern repeats at every step.
                StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                SPPipe.Send(StringaErrore.ToString)
            End Try
            If Not SWErrore Then
                With Rec
                    If .HasRows Then
                        .Read()

                        ' Upper-cased and trimmed so it matches HomeServer, which gets the same
                        ' treatment, without regard to case or padding.
                        LabelXIstanza = UCase(Trim(.GetString(0)))
                        Try
                            ' If the second column cannot be assigned to the byte array, for
                            ' example when it is NULL, a fixed fallback value parsed by
                            ' Funzioni_di_conversione.StringToBinary is used instead.
                            binXIstanza = .GetValue(1)
                        Catch ex As Exception
                            binXIstanza = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    ' The reader is closed whether or not it returned a row, which frees the
                    ' connection for the next command.
                    .Close()
                End With

                LastParameter = 2
                Try
                    ' Step 2 prepares the call to LX001 as a stored procedure in the same
                    ' transaction. Creating the command is wrapped separately, so a failure here
                    ' is reported with step number 2.
                    Cmd = New SqlCommand("LX001", Cnt)
                    Cmd.CommandType = Data.CommandType.StoredProcedure
                    Cmd.Transaction = Trn

                Catch ex As Exception
                    SWErrore = True
                    StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                    SPPipe.Send(StringaErrore.ToString)
                End Try

                If Not SWErrore Then
                    ' The parameter names @I_P01 to @O_P04 must match LX001's declared parameters,
                    ' because a stored-procedure command binds them by name.
                    sTmp = "@I_P01"
                    parOI_P01 = Cmd.Parameters.Add(sTmp, SqlDbType.Int)
                    parOI_P01.Value = Licenza1
                    parOI_P01.Direction = ParameterDirection.Input

                    sTmp = "@I_P02"
                    parOI_P02 = Cmd.Parameters.Add(sTmp, SqlDbType.Int)
                    parOI_P02.Value = Licenza2
                    parOI_P02.Direction = ParameterDirection.Input

                    sTmp = "@I_P03"
                    parOI_P03 = Cmd.Parameters.Add(sTmp, SqlDbType.Int)
                    parOI_P03.Value = TipoProcedura
                    parOI_P03.Direction = ParameterDirection.Input

                    sTmp = "@O_P04"
                    ' Output parameter with no value set; LX001 is expected to fill it during
                    ' ExecuteNonQuery.
                    parOO_P04 = Cmd.Parameters.Add(sTmp, SqlDbType.Int)
                    parOO_P04.Direction = ParameterDirection.Output

                    LastParameter = 3
                    Try
                        ' Step 3 runs LX001. Any exception it raises is reported with step number
                        ' 3, and the outer chain then ends with -1.
                        Cmd.ExecuteNonQuery()

                    Catch ex As Exception
                        SWErrore = True
                        StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                        SPPipe.Send(StringaErrore.ToString)

                    End Try
                    If Not SWErrore Then
                        ' CType turns the output value into an Integer. If LX001 leaves it as
                        ' DBNull the cast throws, and the outer handler returns -1.
                        IstAtt = CType(parOO_P04.Value, Integer)

                        ' The returned value must equal the year multiplied by MOLTIPLICATORE,
                        ' modulo DIVISORECORRETTO, computed from the same timestamp. Any other
                        ' value ends the procedure with -3 before any table is read.
                        If IstAtt = ((DatePart(DateInterval.Year, DataEsecuzioneStoredProcedure) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then

                            ' Step 4 reads the update flag. Only the first row of Configurazione
                            ' is examined.
                            sTmp = "select InAggiornamento from Configurazione"
                            Cmd = New SqlCommand(sTmp, Cnt)
                            Cmd.Transaction = Trn

                            LastParameter = 4
                            Try
                                Rec = Cmd.ExecuteReader()
                            Catch ex As Exception
                                SWErrore = True
                                StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                                SPPipe.Send(StringaErrore.ToString)
                            End Try
                            If Not SWErrore Then
                                With Rec
                                    If .HasRows Then
                                        .Read()

                                        SwAggiornamentoInCorso = .GetBoolean(0)
                                    Else
                                        SwAggiornamentoInCorso = True
                                    End If
                                    .Close()
                                End With

                                ' Work goes ahead only when the flag is explicitly False. A True
                                ' flag, or a missing row, gives -4.
                                If SwAggiornamentoInCorso = False Then

                                    SIDOrg = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                    ' Step 5 looks up the organization. The GUID is placed in the
                                    ' SQL text as a quoted string literal, and the same pattern is
                                    ' used by every later query.
                                    sTmp = "select SIDOrganizzazione, HomeServer"
                                    sTmp = sTmp & " from Organizzazioni"
                                    sTmp = sTmp & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    Cmd = New SqlCommand(sTmp, Cnt)
                                    Cmd.Transaction = Trn

                                    LastParameter = 5
                                    Try
                                        Rec = Cmd.ExecuteReader
                                    Catch ex As Exception
                                        SWErrore = True
                                        StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                                        SPPipe.Send(StringaErrore.ToString)
                                    End Try
                                    If Not SWErrore Then
                                        With Rec
                                            If .HasRows Then
                                                .Read()

                                                ' Both columns come from the first matching row
                                                ' only. HomeServer is normalized the same way as
                                                ' LabelXIstanza.
                                                SIDOrg = .GetGuid(0)
                                                HomeServer = UCase(Trim(.GetString(1)))
                                            End If
                                            .Close()
                                        End With

                                        ' The organization must exist. The extra test against
                                        ' GUID_NULLO is needed because, when GUID_NULLO is passed
                                        ' in and no row is found, SIDOrg keeps its reset value and
                                        ' would otherwise match. Failure gives -5.
                                        If SIDOrg = SIDOrganizzazione And SIDOrganizzazione <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                            ' The organization must belong to the current instance
                                            ' or to none. For example, HomeServer "SRV1" passes
                                            ' only when @@servername normalizes to "SRV1", while
                                            ' an empty HomeServer passes on any server. A mismatch
                                            ' gives -6.
                                            If HomeServer = LabelXIstanza Or Trim(HomeServer) = "" Then

                                                ' Problem types whose first-level identifier is
                                                ' GUID_SISTEMA are excluded and give -7.
                                                If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_SISTEMA Then

                                                    SIDOrg = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                    ' Step 6 checks that the second-level problem type
                                                    ' exists under this organization and first-level
                                                    ' type. A missing row gives -180.
                                                    sTmp = "select SIDOrganizzazione"
                                                    sTmp = sTmp & " from TipiProblema2"
                                                    sTmp = sTmp & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                    sTmp = sTmp & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                    sTmp = sTmp & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                    Cmd = New SqlCommand(sTmp, Cnt)
                                                    Cmd.Transaction = Trn

                                                    LastParameter = 6
                                                    Try
                                                        Rec = Cmd.ExecuteReader
                                                    Catch ex As Exception
                                                        SWErrore = True
                                                        StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                                                        SPPipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    If Not SWErrore Then
                                                        With Rec
                                                            If .HasRows Then
                                                                .Read()

                                                                SIDOrg = .GetGuid(0)
                                                            End If
                                                            .Close()
                                                        End With

                                                        If SIDOrg = SIDOrganizzazione Then

                                                            SIDOrg = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                            ' Step 7 checks that the contract coverage exists
                                                            ' for this organization, supplier and contract.
                                                            sTmp = "select SIDOrganizzazione"
                                                            sTmp = sTmp & " from ContrattiTipiCopertura"
                                                            sTmp = sTmp & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                            sTmp = sTmp & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                                                            sTmp = sTmp & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                                            sTmp = sTmp & "   and SIDCopertura = '" & SIDCopertura.ToString & "'"
                                                            Cmd = New SqlCommand(sTmp, Cnt)
                                                            Cmd.Transaction = Trn

                                                            LastParameter = 7
                                                            Try
                                                                Rec = Cmd.ExecuteReader
                                                            Catch ex As Exception
                                                                SWErrore = True
                                                                StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                                                                SPPipe.Send(StringaErrore.ToString)
                                                            End Try
                                                            If Not SWErrore Then
                                                                With Rec
                                                                    If .HasRows Then
                                                                        .Read()

                                                                        SIDOrg = .GetGuid(0)
                                                                    End If
                                                                    .Close()
                                                                End With

                                                                ' The coverage lookup is waived when SIDCopertura is
                                                                ' GUID_NULLO, so an authorization with no coverage
                                                                ' can be removed even without a
                                                                ' ContrattiTipiCopertura row. Otherwise a missing
                                                                ' coverage gives -50.
                                                                If SIDOrg = SIDOrganizzazione Or SIDCopertura = AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                                                    SIDOrg = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                    ' Step 8 confirms that the exact authorization row
                                                                    ' to be deleted exists, matching on all six keys.
                                                                    sTmp = "select SIDOrganizzazione"
                                                                    sTmp = sTmp & " from TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati"
                                                                    sTmp = sTmp & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    sTmp = sTmp & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                    sTmp = sTmp & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                                    sTmp = sTmp & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                                                                    sTmp = sTmp & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                                                    sTmp = sTmp & "   and SIDCopertura = '" & SIDCopertura.ToString & "'"
                                                                    Cmd = New SqlCommand(sTmp, Cnt)
                                                                    Cmd.Transaction = Trn

                                                                    LastParameter = 8
                                                                    Try
                                                                        Rec = Cmd.ExecuteReader
                                                                    Catch ex As Exception
                                                                        SWErrore = True
                                                                        StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                                                                        SPPipe.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If Not SWErrore Then
                                                                        With Rec
                                                                            If .HasRows Then
                                                                                .Read()

                                                                                SIDOrg = .GetGuid(0)
                                                                            End If
                                                                            .Close()
                                                                        End With

                                                                        ' Because the query filters on SIDOrganizzazione,
                                                                        ' any row found leaves SIDOrg non-null. GUID_NULLO
                                                                        ' therefore means the authorization does not exist,
                                                                        ' which gives -183.
                                                                        If SIDOrg <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                                                            ' Step 9 counts third-level problem types under this
                                                                            ' second-level type whose flag column is 0 and for
                                                                            ' which
                                                                            ' dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato
                                                                            ' returns 1 for their default supplier, contract and
                                                                            ' coverage.
                                                                            sTmp = "select count(*)"
                                                                            sTmp = sTmp & " from TipiProblema3"
                                                                            sTmp = sTmp & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                            sTmp = sTmp & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                            sTmp = sTmp & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                                            sTmp = sTmp & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                                                            sTmp = sTmp & "   and dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato(SIDOrganizzazione,"
                                                                            sTmp = sTmp & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                            sTmp = sTmp & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                            sTmp = sTmp & "             SIDContrattoPredefinitoAperturaChiamata,"
                                                                            sTmp = sTmp & "             SIDCoperturaPredefinitoAperturaChiamata) = 1"
                                                                            Cmd = New SqlCommand(sTmp, Cnt)
                                                                            Cmd.Transaction = Trn

                                                                            LastParameter = 9
                                                                            Try
                                                                                Rec = Cmd.ExecuteReader
                                                                            Catch ex As Exception
                                                                                SWErrore = True
                                                                                StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                                                                                SPPipe.Send(StringaErrore.ToString)
                                                                            End Try
                                                                            If Not SWErrore Then
                                                                                With Rec
                                                                                    If .HasRows Then
                                                                                        .Read()

                                                                                        ' count(*) always returns one row, so HasRows is
                                                                                        ' true here and the count may legitimately be zero.
                                                                                        QtaPrimaCancellazione = .GetInt32(0)
                                                                                    End If
                                                                                    .Close()
                                                                                End With

                                                                                ' Step 10 deletes the authorization row confirmed in
                                                                                ' step 8. The WHERE clause uses the same six keys,
                                                                                ' so it removes that row or rows with identical
                                                                                ' keys.
                                                                                sTmp = "delete from TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati"
                                                                                sTmp = sTmp & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                sTmp = sTmp & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                                sTmp = sTmp & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                                                sTmp = sTmp & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                                                                                sTmp = sTmp & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                                                                sTmp = sTmp & "   and SIDCopertura = '" & SIDCopertura.ToString & "'"
                                                                                Cmd = New SqlCommand(sTmp, Cnt)
                                                                                Cmd.Transaction = Trn

                                                                                LastParameter = 10
                                                                                Try
                                                                                    Cmd.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    SWErrore = True
                                                                                    StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                                                                                    SPPipe.Send(StringaErrore.ToString)
                                                                                End Try
                                                                                If Not SWErrore Then

                                                                                    ' Step 11 repeats the query from step 9 word for
                                                                                    ' word, inside the same transaction, so it sees the
                                                                                    ' state after the delete.
                                                                                    sTmp = "select count(*)"
                                                                                    sTmp = sTmp & " from TipiProblema3"
                                                                                    sTmp = sTmp & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                    sTmp = sTmp & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                                    sTmp = sTmp & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                                                    sTmp = sTmp & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                                                                    sTmp = sTmp & "   and dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato(SIDOrganizzazione,"
                                                                                    sTmp = sTmp & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                    sTmp = sTmp & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                                    sTmp = sTmp & "             SIDContrattoPredefinitoAperturaChiamata,"
                                                                                    sTmp = sTmp & "             SIDCoperturaPredefinitoAperturaChiamata) = 1"
                                                                                    Cmd = New SqlCommand(sTmp, Cnt)
                                                                                    Cmd.Transaction = Trn

                                                                                    LastParameter = 11
                                                                                    Try
                                                                                        Rec = Cmd.ExecuteReader
                                                                                    Catch ex As Exception
                                                                                        SWErrore = True
                                                                                        StringaErrore = ("[" & TipoProcedura.ToString & " - " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
                                                                                        SPPipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Not SWErrore Then
                                                                                        With Rec
                                                                                            If .HasRows Then
                                                                                                .Read()

                                                                                                QtaDopoCancellazione = .GetInt32(0)
                                                                                            End If
                                                                                            .Close()
                                                                                        End With

                                                                                        ' A changed count means the delete affected how many
                                                                                        ' TipiProblema3 rows the function accepts. For
                                                                                        ' example, 3 before and 2 after triggers a rollback
                                                                                        ' with -389. Equal counts, including 0 and 0, commit
                                                                                        ' and return 6.
                                                                                        If QtaPrimaCancellazione = QtaDopoCancellazione Then

                                                                                            Trn.Commit()
                                                                                            Ritorno = 6

                                                                                        Else

                                                                                            Trn.Rollback()
                                                                                            Ritorno = -389

                                                                                        End If
                                                                                    Else
                                                                                        ' Each of the following plain rollbacks with -1
                                                                                        ' closes one guarded stage whose query raised an
                                                                                        ' exception. The message has already been sent to
                                                                                        ' the pipe.
                                                                                        Trn.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    Trn.Rollback()
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                Trn.Rollback()
                                                                                Ritorno = -1
                                                                            End If

                                                                        Else

                                                                            Trn.Rollback()
                                                                            Ritorno = -183

                                                                        End If
                                                                    Else
                                                                        Trn.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else

                                                                    Trn.Rollback()
                                                                    Ritorno = -50

                                                                End If
                                                            Else
                                                                Trn.Rollback()
                                                                Ritorno = -1
                                                            End If
                                                        Else

                                                            Trn.Rollback()
                                                            Ritorno = -180

                                                        End If
                                                    Else
                                                        Trn.Rollback()
                                                        Ritorno = -1
                                                    End If
                                                Else

                                                    Trn.Rollback()
                                                    Ritorno = -7

                                                End If

                                            Else

                                                Trn.Rollback()
                                                Ritorno = -6

                                            End If

                                        Else

                                            Trn.Rollback()
                                            Ritorno = -5

                                        End If
                                    Else
                                        Trn.Rollback()
                                        Ritorno = -1
                                    End If
                                Else

                                    Trn.Rollback()
                                    Ritorno = -4

                                End If
                            Else
                                Trn.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            Trn.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        Trn.Rollback()
                        Ritorno = -1
                    End If
                Else
                    Trn.Rollback()
                    Ritorno = -1
                End If
            Else
                Trn.Rollback()
                Ritorno = -1
            End If

        Catch ex As Exception
            ' The outer handler catches anything not caught at step level, such as a failed Open,
            ' BeginTransaction or type conversion. Its message adds "0000" and labels the last
            ' step as "LP", for example "[<procedure name> - 0000 - LP: 0005] - ...".
            StringaErrore = ("[" & TipoProcedura.ToString & " - " & "0000" & " - LP: " & Right("0000" & LastParameter.ToString, 4) & "] - " & ex.Message)
            SPPipe.Send(StringaErrore.ToString)
            ' Any reader left open by the failed step is closed before the rollback is issued on
            ' the same connection.
            If Not Rec Is Nothing AndAlso Not Rec.IsClosed Then Rec.Close()
            If Not Trn Is Nothing Then Trn.Rollback()
            ' Exceptions are never rethrown. The caller always learns the outcome through Ritorno
            ' and StringaErrore rather than through a SQL error.
            Ritorno = -1
        Finally
            ' Runs on every path, including the early probe exit. There Cnt was never assigned,
            ' and the Nothing check keeps Dispose from being called on it.
            If Not Cnt Is Nothing Then Cnt.Dispose()
        End Try

    End Sub

#End Region

End Class
