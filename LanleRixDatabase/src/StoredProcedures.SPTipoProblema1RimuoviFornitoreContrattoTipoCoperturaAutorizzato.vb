' Runs inside SQL Server as a CLR procedure and deletes the authorization rows that link one
' first-level problem category to a supplier, contract and coverage. The delete happens only after
' a fixed chain of checks passes on one context connection inside one local transaction. The chain
' is the rights shortcut, then the server name and login SID, the LX001 date check, the
' Configurazione update flag, the organization and its home server, category ownership, coverage
' and authorization. A count of TipiProblema3 rows is then taken before and after the delete. The
' steps share lcmd, lDR, wGuid, lLastPosition and the lswObjectSecurity flag.
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Partial Public Class StoredProcedures
    ''' <summary>
    ''' Removes one supplier, contract and coverage authorization from a first-level problem
    ''' category, in a single transaction. Ritorno: 6 committed. 23 rights test only. -1 a query or
    ''' command failed. -3 LX001 check failed. -4 system being updated. -5 organization missing or
    ''' null. -6 other home server. -7 system category. -179 category not in organization. -50
    ''' coverage missing. -183 authorization missing. -389 defaults would become inconsistent. Every
    ''' negative result rolls back.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPTipoProblema1RimuoviFornitoreContrattoTipoCoperturaAutorizzato(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString _
                                                                                            , ByVal SwTestaDirittiEsecuzione As SqlBoolean _
                                                                                            , ByVal SIDOrganizzazione As SqlGuid _
                                                                                            , ByVal SIDTipoProblema1 As SqlGuid _
                                                                                            , ByVal SIDFornitore As SqlGuid _
                                                                                            , ByVal SIDContratto As SqlGuid _
                                                                                            , ByVal SIDCopertura As SqlGuid _
                                                                                            )
        ' gT goes to LX001 as @I_P03 and prefixes every error message, identifying this procedure
        ' in both.
        Dim gT As TipoProcedura = TipoProcedura.SPTipoProblema1RimuoviFornitoreContrattoTipoCoperturaAutorizzato
        ' Stays Nothing until BeginTransaction succeeds. Each branch of the nested tests below
        ' ends in exactly one Commit or Rollback of this transaction. The outer Catch tests it
        ' against Nothing to know whether there is anything to roll back.
        Dim lnTrans As SqlTransaction = Nothing
        '
        ' *************************
        ' Integrita su cancellazione
        ' *************************
        '
        '
        Dim lswObjectSecurity As Boolean
        '
        Dim lNow As DateTime
        '
        Dim lSQLServerName As String = ""
        ' In Visual Basic the 85 is the upper bound, not the length, so this array holds 86 bytes,
        ' indexes 0 to 85, until step 1 assigns the value read from the server.
        Dim lSQLSuserSID As Byte() = New Byte(85) {}
        ' Filled from Organizzazioni.HomeServer, trimmed and upper-cased. It stays empty when no
        ' organization row is found, but that case is stopped by the wGuid test before the two
        ' server names are ever compared.
        Dim lNomeComputer As String = ""
        ' Starts True so that, if the flag is never read, the procedure counts as updating and
        ' changes nothing.
        Dim lSistemaConAggiornamentoInCorso As Boolean = True
        '
        Dim lLastPosition As Int16 = 0
        '
        Dim lstrQuery As String
        ' Holds the name of the LX001 parameter being added. It is reassigned before each
        ' Parameters.Add, so its value only matters inside the LX001 parameter block.
        Dim lId As String
        '
        Dim lConnessione As SqlConnection = Nothing
        ' One command variable serves every step. Each step assigns a new SqlCommand to it, so the
        ' command of the previous step is dropped and never run again.
        Dim lcmd As SqlCommand = Nothing
        ' At most one reader is open at any moment. Each step sets it, reads at most one row,
        ' closes it and clears it. The outer Catch closes it only if an exception left it open.
        Dim lDR As SqlDataReader = Nothing
        ' Carries @I_P03 for LX001. The output parameter has its own variable, lParamO, because
        ' its Value has to be read back after the call.
        Dim lParam As SqlParameter
        ' Kept after the call so that the integer LX001 writes into @O_P04 can be read and
        ' compared with the year-based value.
        Dim lParamO As SqlParameter
        ' w1 and w2 are the two date-derived inputs of LX001, holding wMeseD and wMeseS
        ' respectively.
        Dim w1 As SqlParameter
        Dim w2 As SqlParameter
        '
        Dim WTotaleCalcolato As Integer
        ' Holds the count of qualifying TipiProblema3 rows read before the delete, at step 9.
        ' WTotaleCalcolato holds the same count taken after the delete, at step 11. Only their
        ' equality decides commit or -389.
        Dim WTotaleLetto As Integer
        ' Receives @O_P04 from LX001. If LX001 leaves the output NULL, converting DBNull to
        ' Integer throws, and the outer Catch then reports the failure as LP: 0003.
        Dim WRitorno As Integer
        '
        Dim wMeseD As Integer
        ' wMeseD and wMeseS are computed once from lNow, before any connection is opened. They are
        ' used only as inputs to LX001, never in any table query.
        Dim wMeseS As Integer
        ' Shared scratch value for every existence test. Each lookup first resets it to
        ' GUID_NULLO, then overwrites it with the first column of the first row found, if any row
        ' comes back.
        Dim wGuid As Guid
        ' Text sent through this pipe reaches the client of the calling session as a message.
        ' Every error text is sent here and also returned in StringaErrore.
        Dim lPipeM As SqlPipe = SqlContext.Pipe

        ' Both totals start at zero so they stay equal and comparable if a count read returns no
        ' row.
        WTotaleLetto = 0
        WTotaleCalcolato = 0

        ' Any exception not handled inside a step's own Try ends in the Catch below. Finally
        ' disposes the connection on every way out of the procedure, including the early Exit Sub
        ' of the rights test.
        Try
            '
            ' *******************************
            ' Test diritto di esecuzione
            ' *******************************
            ' 
            If SwTestaDirittiEsecuzione = True Then
                ' With SwTestaDirittiEsecuzione True the procedure returns 23 at once. It opens no
                ' connection or transaction and runs none of the checks, so the caller only learns
                ' that it may run the procedure.
                StringaErrore = ""
                Ritorno = 23
                ' Exit Sub still passes through Finally. There lConnessione is still Nothing, so
                ' nothing is disposed and no transaction exists to end.
                Exit Sub
            End If
            '
            lNow = DateTime.Now()
            '
            '
            wMeseD = (DatePart(DateInterval.Day, lNow) * MOLTIPLICATORE) Mod DIVISORE1
            '
            wMeseS = (DatePart(DateInterval.Month, lNow) * MOLTIPLICATORE) Mod DIVISORE2
            '
            '
            ' ******************************************************
            ' Apertura connessione
            ' ******************************************************
            '
            lConnessione = New SqlConnection("context connection=true")
            ' The context connection runs in the caller's session. The local transaction begun on
            ' it covers every read and the delete below.
            lConnessione.Open()
            '
            ' ******************************************************
            ' Inizio transazione
            ' ******************************************************
            '
            lnTrans = lConnessione.BeginTransaction()
            '
            ' **********************************
            ' Test Security Qualita
            ' **********************************
            '
            lstrQuery = "select @@servername, suser_sid(original_login())"
            ' Step 1 reads the instance name and the SID of the original login in a single row,
            ' before LX001 runs and before any application table is touched.
            lcmd = New SqlCommand(lstrQuery, lConnessione)
            ' On a connection with a pending local transaction, each SqlCommand must have
            ' Transaction set, or ADO.NET refuses to run it. Every command below repeats this.
            lcmd.Transaction = lnTrans
            ' lLastPosition is set just before each step that can fail. Both the step's own error
            ' message and the outer Catch use it to say where the failure happened.
            lLastPosition = 1
            Try
                ' If this call throws, lDR stays Nothing. The flag set in the Catch keeps the code
                ' below from reading or closing a reader that does not exist.
                lDR = lcmd.ExecuteReader()
            Catch exS As Exception
                ' From here on, any failing step sets lswObjectSecurity, sends the message through
                ' the pipe and ends in a rollback with -1. The prefix holds the step number padded
                ' to four digits. Example: step 3 gives "[<gT> - 0003] - <message>".
                lswObjectSecurity = True
                '
                StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exS.Message
                ' The same text is sent to the pipe and kept in StringaErrore. The caller then
                ' receives Ritorno -1 from the matching Else branch near the end of the procedure.
                lPipeM.Send(StringaErrore.ToString)
            End Try
            '
            If Not lswObjectSecurity Then
                With lDR
                    If .HasRows Then
                        ' Only the single row of this select is read. A NULL @@servername makes
                        ' GetString throw, and the outer Catch then reports LP: 0001.
                        .Read()
                        ' If this query returns no row the name stays "". Only organizations with
                        ' a blank home server can then pass.
                        lSQLServerName = UCase(Trim(.GetString(0)))
                        '
                        Try
                            ' The login SID replaces the 86-byte buffer. If the value cannot be
                            ' taken as a byte array, the fixed value below is used instead.
                            lSQLSuserSID = .GetValue(1)
                        Catch exS As Exception
                            ' StringToBinary converts the hex text into the byte array used as the
                            ' fallback value.
                            lSQLSuserSID = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                End With
                ' The reader must be closed before the next command runs on this connection, since
                ' the context connection allows only one open reader. Each later read follows the
                ' same close-then-clear order.
                lDR.Close()
                ' Clearing the variable after Close lets the outer Catch skip a reader that is
                ' already closed instead of testing a stale object.
                lDR = Nothing
                '
                ' ******************************************************
                ' Contollo Stato Macchina
                ' ******************************************************
                '
                lLastPosition = 2
                ' Step 2 only creates and configures the command object for LX001. No round trip
                ' to the server happens until step 3.
                Try
                    ' A failure while building the LX001 command counts as step 2. Running it
                    ' counts as step 3.
                    lcmd = New SqlCommand("LX001", lConnessione)
                    ' With CommandType.StoredProcedure the command text LX001 is taken as a
                    ' procedure name, and the parameters added below are bound to it by name.
                    lcmd.CommandType = CommandType.StoredProcedure
                    lcmd.Transaction = lnTrans
                Catch exC As Exception
                    ' This sets the same flag the read steps use. The parameter block and the call
                    ' are then skipped, and control reaches the -1 branch for step 2.
                    lswObjectSecurity = True
                    '
                    StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exC.Message
                    lPipeM.Send(StringaErrore.ToString)
                End Try
                '
                If Not lswObjectSecurity Then
                    '
                    ' Parametro 01 StoredProcedure
                    '
                    lId = "@I_P01"
                    ' @I_P01 carries (day * MOLTIPLICATORE) Mod DIVISORE1 and @I_P02 carries
                    ' (month * MOLTIPLICATORE) Mod DIVISORE2, both from the same lNow. Example: on
                    ' the 31st, @I_P01 is (31 * MOLTIPLICATORE) Mod DIVISORE1.
                    w1 = lcmd.Parameters.Add(lId, SqlDbType.Int)
                    ' The day-based value computed at the start is sent unchanged as an integer.
                    w1.Value = wMeseD
                    w1.Direction = ParameterDirection.Input
                    '
                    '
                    ' Parametro 02 StoredProcedure
                    '
                    lId = "@I_P02"
                    ' Both inputs come from the same lNow. A call made across midnight therefore
                    ' still sends a day and a month from one consistent moment.
                    w2 = lcmd.Parameters.Add(lId, SqlDbType.Int)
                    w2.Value = wMeseS
                    w2.Direction = ParameterDirection.Input
                    '
                    '
                    ' Parametro 03 StoredProcedure
                    '
                    lId = "@I_P03"
                    lParam = lcmd.Parameters.Add(lId, SqlDbType.Int)
                    ' gT is a TipoProcedura value and is sent as its underlying integer. LX001
                    ' therefore receives a number identifying this procedure, not its name.
                    lParam.Value = gT
                    lParam.Direction = ParameterDirection.Input
                    '
                    ' Parametro 99 StoredProcedure
                    '
                    lId = "@O_P04"
                    ' The result of LX001 comes back only through this output parameter. It is
                    ' read after ExecuteNonQuery.
                    lParamO = lcmd.Parameters.Add(lId, SqlDbType.Int)
                    lParamO.Direction = ParameterDirection.Output
                    '
                    lLastPosition = 3
                    '
                    Try
                        ' ExecuteNonQuery runs LX001 to completion. Output parameters such as
                        ' @O_P04 are filled only after it returns, which is why the value is read
                        ' afterwards.
                        lcmd.ExecuteNonQuery()
                    Catch exC As Exception
                        ' An error raised inside LX001 itself arrives here as an exception and is
                        ' reported with step number 3, like a failure to reach it.
                        lswObjectSecurity = True
                        '
                        StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exC.Message
                        lPipeM.Send(StringaErrore.ToString)
                    End Try
                    '
                    If Not lswObjectSecurity Then
                        ' LX001 must send back (year * MOLTIPLICATORE) Mod DIVISORECORRETTO in
                        ' @O_P04. Any other value rolls back with -3 before any table is read, so
                        ' a change to these constants or to the formula has to be matched in
                        ' LX001.
                        WRitorno = lParamO.Value
                        '
                        If WRitorno = (DatePart(DateInterval.Year, lNow) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                            '
                            ' ******************************************************
                            ' Lettura Stato Sistema
                            ' ******************************************************
                            '
                            lstrQuery = "select InAggiornamento from Configurazione"
                            ' Step 4 reads the maintenance flag. It is the first application table
                            ' the procedure reads, and it is reached only after LX001 has returned
                            ' the expected value.
                            lcmd = New SqlCommand(lstrQuery, lConnessione)
                            lcmd.Transaction = lnTrans
                            '
                            lLastPosition = 4
                            Try
                                lDR = lcmd.ExecuteReader()
                            Catch exS As Exception
                                lswObjectSecurity = True
                                '
                                StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exS.Message
                                lPipeM.Send(StringaErrore.ToString)
                            End Try
                            '
                            If Not lswObjectSecurity Then
                                With lDR
                                    ' No row in Configurazione counts as "update in progress", so
                                    ' the procedure refuses with -4 until that row exists.
                                    If .HasRows Then
                                        ' GetBoolean throws on a NULL InAggiornamento. That
                                        ' exception is not caught here, so the outer Catch reports
                                        ' it as LP: 0004 and returns -1.
                                        .Read()
                                        ' Only the first row is read. A True value stops the
                                        ' procedure with -4.
                                        lSistemaConAggiornamentoInCorso = .GetBoolean(0)
                                    Else
                                        '
                                        ' ******************************************************
                                        ' Primo record da inserire in configurazione
                                        ' ******************************************************
                                        '
                                        lSistemaConAggiornamentoInCorso = True
                                    End If
                                End With
                                ' The reader is closed before step 5 opens the next one on the
                                ' same connection.
                                lDR.Close()
                                lDR = Nothing
                                '
                                ' ****************************************************
                                ' Test che il sistema non sia in Aggiornamento
                                ' ****************************************************
                                '
                                If lSistemaConAggiornamentoInCorso = False Then
                                    ' wGuid starts at GUID_NULLO, so an organization with no row
                                    ' fails the test below with -5. A SIDOrganizzazione equal to
                                    ' GUID_NULLO is refused as well, even if such a row existed.
                                    wGuid = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                    '
                                    ' ******************************************************
                                    ' Reperimento Home Server
                                    ' ******************************************************
                                    '
                                    lstrQuery = "select SIDOrganizzazione, HomeServer"
                                    ' The query text is built in pieces. The organization key is
                                    ' passed as a typed parameter and never placed into the text
                                    ' itself.
                                    lstrQuery = lstrQuery & " from Organizzazioni"
                                    lstrQuery = lstrQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                                    lcmd = New SqlCommand(lstrQuery, lConnessione)
                                    lcmd.Transaction = lnTrans
                                    ' A null SIDOrganizzazione is sent as SQL NULL. Under SQL
                                    ' comparison rules NULL equals no row, so no row comes back
                                    ' and wGuid keeps GUID_NULLO.
                                    lcmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                    '
                                    lLastPosition = 5
                                    Try
                                        lDR = lcmd.ExecuteReader()
                                    Catch exS As Exception
                                        lswObjectSecurity = True
                                        '
                                        StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exS.Message
                                        lPipeM.Send(StringaErrore.ToString)
                                    End Try
                                    '
                                    If Not lswObjectSecurity Then
                                        With lDR
                                            If .HasRows Then
                                                ' Only the first returned row is read. Its GUID and
                                                ' HomeServer fill wGuid and lNomeComputer. A NULL
                                                ' HomeServer makes GetString throw into the outer
                                                ' Catch with LP: 0005.
                                                .Read()
                                                ' The home server is compared trimmed and
                                                ' upper-cased, the same way as @@servername.
                                                ' Example: " srv01 " and "SRV01" match. A blank home
                                                ' server is accepted on any server. Any other name
                                                ' gives -6.
                                                wGuid = .GetGuid(0)
                                                '
                                                lNomeComputer = UCase(Trim(.GetString(1)))
                                            End If
                                        End With
                                        ' Closed before the organization tests, so the reader is
                                        ' never open while later steps build their commands.
                                        lDR.Close()
                                        lDR = Nothing
                                        '
                                        If wGuid = SIDOrganizzazione And SIDOrganizzazione <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                            ' Example: on an instance named SRV01, HomeServer
                                            ' "srv02" fails here with -6. HomeServer "" passes
                                            ' because blank means any server.
                                            If lNomeComputer = lSQLServerName Or Trim(lNomeComputer) = "" Then
                                                ' The category identified by GUID_SISTEMA is refused
                                                ' with -7, before any lookup on it.
                                                If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_SISTEMA Then
                                                    ' Reset so that a category with no row stays at
                                                    ' GUID_NULLO and fails the ownership test.
                                                    wGuid = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                    ' The first-level category must belong to the given
                                                    ' organization, otherwise -179.
                                                    lstrQuery = "select SIDOrganizzazione"
                                                    ' The where clause already filters on the
                                                    ' organization. Selecting SIDOrganizzazione back
                                                    ' therefore only proves that a matching row exists.
                                                    lstrQuery = lstrQuery & " from TipiProblema1"
                                                    lstrQuery = lstrQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                    lstrQuery = lstrQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                    lcmd = New SqlCommand(lstrQuery, lConnessione)
                                                    lcmd.Transaction = lnTrans
                                                    lcmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                    ' Step 6 binds both keys, so a category of another
                                                    ' organization returns no row and ends in -179.
                                                    lcmd.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                                    '
                                                    lLastPosition = 6
                                                    Try
                                                        ' A failure here is reported as step 6 and ends in
                                                        ' the -1 branch that pairs with this read.
                                                        lDR = lcmd.ExecuteReader()
                                                    Catch exS As Exception
                                                        lswObjectSecurity = True
                                                        '
                                                        StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exS.Message
                                                        lPipeM.Send(StringaErrore.ToString)
                                                    End Try
                                                    '
                                                    If Not lswObjectSecurity Then
                                                        With lDR
                                                            If .HasRows Then
                                                                .Read()
                                                                ' Any row found here carries the organization key
                                                                ' used in the filter. Finding one row is enough to
                                                                ' set wGuid equal to SIDOrganizzazione.
                                                                wGuid = .GetGuid(0)
                                                            End If
                                                        End With
                                                        lDR.Close()
                                                        lDR = Nothing
                                                        '
                                                        If wGuid = SIDOrganizzazione Then
                                                            ' wGuid is reset before every lookup so that a
                                                            ' missing row leaves it at GUID_NULLO. Otherwise the
                                                            ' match from the previous step would carry over and
                                                            ' pass the next test.
                                                            wGuid = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                            ' This check passes when a matching coverage row
                                                            ' exists or when SIDCopertura is GUID_NULLO. A null
                                                            ' coverage therefore needs no row in
                                                            ' ContrattiTipiCopertura. Only a non-null coverage
                                                            ' with no row gives -50.
                                                            lstrQuery = "select SIDOrganizzazione"
                                                            ' Step 7 has no category key. It only checks that
                                                            ' the supplier, contract and coverage combination
                                                            ' exists for the organization, whichever category
                                                            ' uses it.
                                                            lstrQuery = lstrQuery & " from ContrattiTipiCopertura"
                                                            lstrQuery = lstrQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                            lstrQuery = lstrQuery & "   and SIDFornitore = @SIDFornitore"
                                                            lstrQuery = lstrQuery & "   and SIDContratto = @SIDContratto"
                                                            lstrQuery = lstrQuery & "   and SIDCopertura = @SIDCopertura"
                                                            lcmd = New SqlCommand(lstrQuery, lConnessione)
                                                            lcmd.Transaction = lnTrans
                                                            lcmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                            lcmd.Parameters.Add("@SIDFornitore", SqlDbType.UniqueIdentifier).Value = SIDFornitore
                                                            lcmd.Parameters.Add("@SIDContratto", SqlDbType.UniqueIdentifier).Value = SIDContratto
                                                            ' A null SIDCopertura is sent as SQL NULL and
                                                            ' matches no row. Only the value GUID_NULLO is let
                                                            ' through by the Or test below.
                                                            lcmd.Parameters.Add("@SIDCopertura", SqlDbType.UniqueIdentifier).Value = SIDCopertura
                                                            '
                                                            lLastPosition = 7
                                                            Try
                                                                ' A failure of this read is reported as step 7 and
                                                                ' gives -1, whatever the coverage value was.
                                                                lDR = lcmd.ExecuteReader()
                                                            Catch exS As Exception
                                                                lswObjectSecurity = True
                                                                '
                                                                StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exS.Message
                                                                lPipeM.Send(StringaErrore.ToString)
                                                            End Try
                                                            '
                                                            If Not lswObjectSecurity Then
                                                                With lDR
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        ' As in step 6, any matching row sets wGuid to
                                                                        ' SIDOrganizzazione because that column is part of
                                                                        ' the filter.
                                                                        wGuid = .GetGuid(0)
                                                                    End If
                                                                End With
                                                                lDR.Close()
                                                                ' The reader is closed before the coverage test so
                                                                ' that step 8 can open its own.
                                                                lDR = Nothing
                                                                '
                                                                If wGuid = SIDOrganizzazione Or SIDCopertura = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                    ' Reset so that a missing authorization row leaves
                                                                    ' wGuid at GUID_NULLO, which gives -183.
                                                                    wGuid = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                    ' The authorization row must exist under all five
                                                                    ' keys, or the procedure returns -183 and deletes
                                                                    ' nothing.
                                                                    lstrQuery = "select SIDOrganizzazione"
                                                                    ' Step 8 checks the exact row the delete will
                                                                    ' remove, with the same five keys, so a missing row
                                                                    ' is reported as -183 rather than as a delete that
                                                                    ' changes nothing.
                                                                    lstrQuery = lstrQuery & " from TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati"
                                                                    lstrQuery = lstrQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                    lstrQuery = lstrQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                    lstrQuery = lstrQuery & "   and SIDFornitore = @SIDFornitore"
                                                                    lstrQuery = lstrQuery & "   and SIDContratto = @SIDContratto"
                                                                    lstrQuery = lstrQuery & "   and SIDCopertura = @SIDCopertura"
                                                                    lcmd = New SqlCommand(lstrQuery, lConnessione)
                                                                    lcmd.Transaction = lnTrans
                                                                    lcmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                                    lcmd.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                                                    lcmd.Parameters.Add("@SIDFornitore", SqlDbType.UniqueIdentifier).Value = SIDFornitore
                                                                    lcmd.Parameters.Add("@SIDContratto", SqlDbType.UniqueIdentifier).Value = SIDContratto
                                                                    ' SIDCopertura is bound here even when it is
                                                                    ' GUID_NULLO. In that case the authorization row
                                                                    ' must be stored with that value to be found.
                                                                    lcmd.Parameters.Add("@SIDCopertura", SqlDbType.UniqueIdentifier).Value = SIDCopertura
                                                                    '
                                                                    lLastPosition = 8
                                                                    Try
                                                                        ' A failure of this read is reported as step 8 and
                                                                        ' gives -1.
                                                                        lDR = lcmd.ExecuteReader()
                                                                    Catch exS As Exception
                                                                        lswObjectSecurity = True
                                                                        '
                                                                        StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exS.Message
                                                                        lPipeM.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    '
                                                                    If Not lswObjectSecurity Then
                                                                        With lDR
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                ' Any row found gives a non-null GUID here, which is
                                                                                ' all the test below needs.
                                                                                wGuid = .GetGuid(0)
                                                                            End If
                                                                        End With
                                                                        lDR.Close()
                                                                        ' Closed before step 9, which is the last read that
                                                                        ' runs before data changes.
                                                                        lDR = Nothing
                                                                        '
                                                                        If wGuid <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                            '
                                                                            ' Calcolo Parametri di Input
                                                                            ' ------------------------------------------------------------------------------------------
                                                                            '
                                                                            lstrQuery = "select count(*)"
                                                                            ' This count is taken before the delete, as the
                                                                            ' baseline for the check after it. It counts
                                                                            ' third-level categories under this first-level
                                                                            ' category whose default supplier, contract and
                                                                            ' coverage pass the authorization function.
                                                                            lstrQuery = lstrQuery & " from TipiProblema3"
                                                                            lstrQuery = lstrQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                            lstrQuery = lstrQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                            ' Rows with this switch not equal to 0 are left out
                                                                            ' of both counts. Changing the default authorization
                                                                            ' can never block removal for them.
                                                                            lstrQuery = lstrQuery & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                                                            ' The function is evaluated for each TipiProblema3
                                                                            ' row, with that row's own three category keys and
                                                                            ' its default supplier, contract and coverage. Only
                                                                            ' rows where it returns 1 are counted.
                                                                            lstrQuery = lstrQuery & "   and dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato(SIDOrganizzazione,"
                                                                            lstrQuery = lstrQuery & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                            lstrQuery = lstrQuery & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                            lstrQuery = lstrQuery & "             SIDContrattoPredefinitoAperturaChiamata,"
                                                                            lstrQuery = lstrQuery & "             SIDCoperturaPredefinitoAperturaChiamata) = 1"
                                                                            lcmd = New SqlCommand(lstrQuery, lConnessione)
                                                                            lcmd.Transaction = lnTrans
                                                                            ' Only the organization and the first-level category
                                                                            ' are bound. The count therefore spans every second-
                                                                            ' and third-level category beneath this first-level
                                                                            ' one.
                                                                            lcmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                                            lcmd.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                                                            '
                                                                            lLastPosition = 9
                                                                            Try
                                                                                ' A failure here is reported as step 9. Nothing has
                                                                                ' been deleted yet, and the rollback only releases
                                                                                ' what was read.
                                                                                lDR = lcmd.ExecuteReader()
                                                                            Catch exS As Exception
                                                                                lswObjectSecurity = True
                                                                                '
                                                                                StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exS.Message
                                                                                lPipeM.Send(StringaErrore.ToString)
                                                                            End Try
                                                                            '
                                                                            If Not lswObjectSecurity Then
                                                                                With lDR
                                                                                    If .HasRows Then
                                                                                        .Read()
                                                                                        ' count(*) with no GROUP BY returns exactly one row
                                                                                        ' of type int, read here with GetInt32.
                                                                                        WTotaleLetto = .GetInt32(0)
                                                                                    End If
                                                                                End With
                                                                                lDR.Close()
                                                                                ' Closed before the delete, since the delete runs as
                                                                                ' a command on the same connection.
                                                                                lDR = Nothing
                                                                                '
                                                                                ' ***************************************
                                                                                ' Esecuzione via GUI
                                                                                ' ***************************************
                                                                                ' 
                                                                                lstrQuery = "delete from TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati"
                                                                                ' Step 10 is the only statement that changes data.
                                                                                ' Nothing is committed until both counts have been
                                                                                ' compared, so any later failure still undoes it.
                                                                                lstrQuery = lstrQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                lstrQuery = lstrQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                                lstrQuery = lstrQuery & "   and SIDFornitore = @SIDFornitore"
                                                                                lstrQuery = lstrQuery & "   and SIDContratto = @SIDContratto"
                                                                                lstrQuery = lstrQuery & "   and SIDCopertura = @SIDCopertura"
                                                                                ' Every row matching the five keys is deleted. The
                                                                                ' earlier lookup guarantees at least one exists at
                                                                                ' this point in the transaction.
                                                                                lcmd = New SqlCommand(lstrQuery, lConnessione)
                                                                                lcmd.Transaction = lnTrans
                                                                                lcmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                                                lcmd.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                                                                lcmd.Parameters.Add("@SIDFornitore", SqlDbType.UniqueIdentifier).Value = SIDFornitore
                                                                                lcmd.Parameters.Add("@SIDContratto", SqlDbType.UniqueIdentifier).Value = SIDContratto
                                                                                ' The same five values bound in step 8 are bound
                                                                                ' here, so the delete targets the rows that lookup
                                                                                ' found.
                                                                                lcmd.Parameters.Add("@SIDCopertura", SqlDbType.UniqueIdentifier).Value = SIDCopertura
                                                                                '
                                                                                lLastPosition = 10
                                                                                Try
                                                                                    ' Rows touched by this delete stay visible as
                                                                                    ' deleted to the rest of this transaction and are
                                                                                    ' restored by any rollback below.
                                                                                    lcmd.ExecuteNonQuery()
                                                                                Catch exC As Exception
                                                                                    lswObjectSecurity = True
                                                                                    '
                                                                                    StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exC.Message
                                                                                    ' A failure of the delete is reported as step 10 and
                                                                                    ' ends in a rollback with -1.
                                                                                    lPipeM.Send(StringaErrore.ToString)
                                                                                End Try
                                                                                '
                                                                                If Not lswObjectSecurity Then
                                                                                    '
                                                                                    ' ******************************************************
                                                                                    ' Lettura parametri di calcolo
                                                                                    ' ******************************************************
                                                                                    '
                                                                                    lstrQuery = "select count(*)"
                                                                                    ' This count runs inside the same transaction as the
                                                                                    ' delete, so it sees the row already gone. Its
                                                                                    ' filter has to stay word for word the same as the
                                                                                    ' first count, or the comparison below loses its
                                                                                    ' meaning.
                                                                                    lstrQuery = lstrQuery & " from TipiProblema3"
                                                                                    ' Same filter as step 9, repeated clause by clause,
                                                                                    ' bound to the same two keys.
                                                                                    lstrQuery = lstrQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                    lstrQuery = lstrQuery & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                                    lstrQuery = lstrQuery & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                                                                    lstrQuery = lstrQuery & "   and dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato(SIDOrganizzazione,"
                                                                                    lstrQuery = lstrQuery & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                    lstrQuery = lstrQuery & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                                    lstrQuery = lstrQuery & "             SIDContrattoPredefinitoAperturaChiamata,"
                                                                                    lstrQuery = lstrQuery & "             SIDCoperturaPredefinitoAperturaChiamata) = 1"
                                                                                    lcmd = New SqlCommand(lstrQuery, lConnessione)
                                                                                    lcmd.Transaction = lnTrans
                                                                                    lcmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                                                    ' Binding the same two values keeps both counts over
                                                                                    ' the same set of third-level categories.
                                                                                    lcmd.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                                                                    '
                                                                                    lLastPosition = 11
                                                                                    Try
                                                                                        ' A failure of this second count is reported as step
                                                                                        ' 11 and rolls back the delete already made.
                                                                                        lDR = lcmd.ExecuteReader()
                                                                                    Catch exS As Exception
                                                                                        lswObjectSecurity = True
                                                                                        '
                                                                                        StringaErrore = "[" & gT.ToString() & " - " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exS.Message
                                                                                        lPipeM.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    '
                                                                                    If Not lswObjectSecurity Then
                                                                                        With lDR
                                                                                            If .HasRows Then
                                                                                                .Read()
                                                                                                ' The after-delete count overwrites the zero set at
                                                                                                ' the start.
                                                                                                WTotaleCalcolato = .GetInt32(0)
                                                                                            End If
                                                                                        End With
                                                                                        lDR.Close()
                                                                                        ' The last reader is closed before Commit or
                                                                                        ' Rollback is called on the transaction.
                                                                                        lDR = Nothing
                                                                                        '
                                                                                        If WTotaleLetto = WTotaleCalcolato Then
                                                                                            ' Commit needs the count of matching TipiProblema3
                                                                                            ' rows to be the same before and after the delete.
                                                                                            ' If the removed authorization was what let some
                                                                                            ' default supplier, contract and coverage pass the
                                                                                            ' function, the second count is lower and the delete
                                                                                            ' is undone.
                                                                                            lnTrans.Commit()
                                                                                            ' Example: 5 qualifying rows counted before the
                                                                                            ' delete and 5 after give 6 here. Counts of 5 and 4
                                                                                            ' take the Else branch and give -389.
                                                                                            Ritorno = 6
                                                                                        Else
                                                                                            ' -389 means the delete succeeded but would have
                                                                                            ' left at least one category default no longer
                                                                                            ' authorized. Nothing is kept.
                                                                                            lnTrans.Rollback()
                                                                                            ' The pipe receives no message on this path. Only
                                                                                            ' Ritorno tells the caller why nothing changed.
                                                                                            Ritorno = -389
                                                                                        End If
                                                                                    Else
                                                                                        ' Step 11, the second count, failed. Its message was
                                                                                        ' already sent, and the rollback restores the
                                                                                        ' deleted rows.
                                                                                        lnTrans.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' Step 10, the delete itself, failed. The rollback
                                                                                    ' undoes whatever part of it had taken effect.
                                                                                    lnTrans.Rollback()
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                ' Step 9, the first count, failed before anything
                                                                                ' was deleted.
                                                                                lnTrans.Rollback()
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            ' The step 8 lookup found no authorization row under
                                                                            ' the five keys, so there was nothing to remove.
                                                                            lnTrans.Rollback()
                                                                            Ritorno = -183
                                                                        End If
                                                                    Else
                                                                        ' The step 8 read itself failed. Its message was
                                                                        ' already sent.
                                                                        lnTrans.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    ' The coverage combination was not found at step 7,
                                                                    ' and SIDCopertura was not GUID_NULLO.
                                                                    lnTrans.Rollback()
                                                                    Ritorno = -50
                                                                End If
                                                            Else
                                                                ' The step 7 read failed.
                                                                lnTrans.Rollback()
                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            ' The category was not found under this organization
                                                            ' at step 6.
                                                            lnTrans.Rollback()
                                                            Ritorno = -179
                                                        End If
                                                    Else
                                                        ' The step 6 read failed.
                                                        lnTrans.Rollback()
                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    ' SIDTipoProblema1 equals GUID_SISTEMA. No category
                                                    ' lookup was made.
                                                    lnTrans.Rollback()
                                                    Ritorno = -7
                                                End If
                                            Else
                                                ' The organization has a non-blank home server that
                                                ' differs from @@servername.
                                                lnTrans.Rollback()
                                                Ritorno = -6
                                            End If
                                        Else
                                            ' The organization row was missing, or
                                            ' SIDOrganizzazione was GUID_NULLO or null.
                                            lnTrans.Rollback()
                                            Ritorno = -5
                                        End If
                                    Else
                                        ' The step 5 read on Organizzazioni failed.
                                        lnTrans.Rollback()
                                        Ritorno = -1
                                    End If
                                Else
                                    ' Configurazione had no row or had InAggiornamento set. No
                                    ' organization data was read.
                                    lnTrans.Rollback()
                                    Ritorno = -4
                                End If
                            Else
                                ' The step 4 read on Configurazione failed.
                                lnTrans.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            ' LX001 ran but returned a value different from the year-based one. No
                            ' application table was read.
                            lnTrans.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        ' Step 3, running LX001, failed.
                        lnTrans.Rollback()
                        Ritorno = -1
                    End If
                Else
                    ' Step 2, creating the LX001 command, failed.
                    lnTrans.Rollback()
                    Ritorno = -1
                End If
            Else
                ' Step 1, reading the server name and login SID, failed.
                lnTrans.Rollback()
                Ritorno = -1
            End If
        Catch exS As Exception
            ' Errors not caught by a step land here. Their prefix reads "0000 - LP:" followed by
            ' the last step reached. Example: a failure after step 9 gives "[<gT> - 0000 - LP:
            ' 0009] - <message>".
            StringaErrore = "[" & gT.ToString() & " - 0000 - LP: " & Right("0000" & lLastPosition.ToString, 4) & "] - " & exS.Message
            ' The message goes through the pipe as in every step, so the client sees it even
            ' though only -1 comes back in Ritorno.
            lPipeM.Send(StringaErrore.ToString)
            ' A reader left open by the failing step is closed first, so the connection is free
            ' for the rollback that follows.
            If Not lDR Is Nothing AndAlso Not lDR.IsClosed Then lDR.Close()
            ' lnTrans is still Nothing if Open or BeginTransaction threw, so a rollback is tried
            ' only once a transaction exists.
            If Not lnTrans Is Nothing Then
                ' Rolls back all work done so far, including the delete if the failure came after
                ' step 10.
                lnTrans.Rollback()
            End If
            ' Any exception that reaches this Catch gives -1, whichever step it came from. Only
            ' the LP number in the message tells the steps apart.
            Ritorno = -1
        Finally
            ' The Nothing test covers failures that happen before the connection object is
            ' created.
            If Not lConnessione Is Nothing Then
                ' Disposing the context connection ends this procedure's use of it. The caller's
                ' own session stays open.
                lConnessione.Dispose()
            End If
        End Try
    End Sub
End Class
