' Removes one workstation's share of a call as a SQL CLR stored procedure. Inside one transaction
' on the context connection, it checks the caller, the organization, the workstation and the call,
' then may log a work-info note, deletes the matching StoricoChiamateCondivisioni row and sends
' notifications through OggettoMail. Control runs as a ladder of numbered steps: each step sets
' LineaProgramma, runs one command and sets swErrore if it fails, and every later step runs only
' while swErrore is still False. The existence checks share SIDServerAperturaRighe as a found
' flag, compared each time with SIDOrganizzazione. Once the transaction is open, every failing
' branch rolls back and puts a distinct code in Ritorno, while success commits and returns 6 or
' 20.
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Ritorno carries the outcome code and StringaErrore the last error text. The call is
    ''' identified by SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and NumeroChiamata, and
    ''' SIDPostazione selects which share row of that call is removed. TestoWorkinfo is declared
    ''' with unlimited size so long notes reach the work log whole. SwPublic is copied both into the
    ''' log row and into the notification call.
    ''' </summary>
    <SqlProcedure()> Public Shared Sub SPChiamataRimuoviCondivisione(<Out()> ByRef Ritorno As SqlTypes.SqlInt32, <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                                                                     ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                                                                     ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                                                                     ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32, _
                                                                     ByVal SIDPostazione As Guid, <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, ByVal SwPublic As SqlBoolean)

        ' The enum member supplies two things: through ToString, the procedure name shown in every
        ' error text, and through its underlying integer, the check value passed to LX001 as
        ' @I_P03.
        Const NomeSP As TipoProcedura = TipoProcedura.SPChiamataRimuoviCondivisione

        ' Set by any step whose command throws. Once True, every remaining step is skipped and the
        ' enclosing Else branch rolls back and returns -1.
        Dim swErrore As Boolean = False

        ' Step counter reported in error texts, always padded to four digits: step 3 becomes
        ' "0003" through Right("0000" & "3", 4), and step 10 becomes "0010".
        Dim LineaProgramma As Short = 0

        ' Context connection: the commands run in the caller's own session. The Finally block
        ' disposes it on every path, success or failure.
        Dim conn As SqlClient.SqlConnection = Nothing

        Dim cmd As SqlClient.SqlCommand = Nothing
        ' Every command below is enlisted in this single transaction, so the work-log insert, the
        ' share delete and whatever OggettoMail does through the connection commit or roll back
        ' together.
        Dim Transazione As SqlTransaction = Nothing

        Dim dr As SqlClient.SqlDataReader = Nothing
        ' Each error text is sent through this pipe to the client as a message as soon as the
        ' failing step catches it, before the return code is set.
        Dim pipe As SqlPipe = SqlContext.Pipe()

        Dim sqlStm As String = ""
        ' Holds the organization's HomeServer, trimmed and upper-cased; it stays empty when the
        ' organization row is missing.
        Dim strTmp As String = ""

        ' Starts True so that, if Configurazione returns no row, the procedure behaves as if the
        ' system were being updated and stops with -4.
        Dim SwRitornoNumeratoreChiamate As Boolean = True
        ' Reused as the result of every existence check. It is reset to GUID_NULLO before a
        ' lookup, overwritten by the first column only when a row comes back, and then compared
        ' with SIDOrganizzazione. For example, if the workstation query returns nothing, the flag
        ' stays GUID_NULLO and the comparison fails.
        Dim SIDServerAperturaRighe As Guid

        ' Name of the LX001 parameter currently being added, reused for each of the four
        ' parameters.
        Dim NomeParam As String = ""

        Dim sParAnnoChiamata As SqlParameter
        Dim SIDValoreParam As SqlParameter
        Dim NumeroChiamataParam As SqlParameter

        Dim swCampoValido As Boolean = False

        ' Column index used while reading the StoricoChiamate row, advanced after each column.
        Dim NumeroCampo As Integer

        Dim p4 As SqlParameter

        Dim ogMail As OggettoMail

        ' Captured once so that the session day and month, the year check and the work-log
        ' timestamp all come from the same instant, even if the call runs across midnight.
        Dim DataOdierna As Date = Date.Now

        ' Day and month values derived from DataOdierna and sent to LX001 as its first two inputs.
        Dim MeseSessione As Integer
        Dim GiornoSessione As Integer
        ' Check value returned by LX001 in @O_P04 and compared with the year-derived value.
        Dim ValoreMDG As Integer

        ' Receives SIDOperatoreAssegnato of the call. The declared array is replaced by whatever
        ' GetValue returns, or by Nothing when that read fails.
        Dim AppoggioIDSistema(85) As Byte
        ' Receives the login SID of the original caller, later written as SIDOperatoreCreazione in
        ' the work-log row.
        Dim AppoggioSID(85) As Byte
        ' Login name of the original caller, passed to the notification step; it stays Nothing if
        ' the first query returns no row.
        Dim AppoggioNSID As String

        ' Local server name, upper-cased and trimmed so it can be compared with the organization's
        ' HomeServer, which is normalised the same way.
        Dim ServerLocale As String = ""


        ' Any exception not caught by a single step falls to the outer handler, which rolls back
        ' and returns -1.
        Try

            ' When this flag is set, nothing touches the database: the call only returns 23 with
            ' an empty error text and opens no connection.
            If SwTestaDirittiEsecuzione = True Then

                StringaErrore = ""
                Ritorno = 23

            Else

                ' Today's day and month are each multiplied by MOLTIPLICATORE and reduced modulo
                ' DIVISORE1 and DIVISORE2 respectively. The results become @I_P01 and @I_P02 for
                ' LX001.
                GiornoSessione = (DatePart(DateInterval.Day, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE1
                MeseSessione = (DatePart(DateInterval.Month, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE2

                '---
                '--- ...in modalità NORMALE chiede la transazione
                '---

                conn = New SqlClient.SqlConnection("context connection=true")

                conn.Open()

                ' The transaction starts before the first query, so even the login lookup runs
                ' inside it.
                Transazione = conn.BeginTransaction()

                ' Reads three values in one row: the server name, the binary SID of the original
                ' login and that login's name. original_login() reports the login that opened the
                ' session, even under impersonation.
                sqlStm = "select @@servername, suser_sid(original_login()), original_login()"

                cmd = New SqlCommand(sqlStm, conn)

                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless the command's Transaction is set, so every command below
                ' repeats this assignment.
                cmd.Transaction = Transazione

                LineaProgramma = 1%

                'eseguo la query restituendo un datareader

                Try
                    ' A failure here is caught locally, so the error text carries step number 1
                    ' instead of falling to the outer handler.
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    swErrore = True
                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
                    pipe.Send(StringaErrore.ToString)
                End Try

                ' If the login query itself failed, the outermost Else rolls back and returns -1.
                If Not swErrore Then
                    With dr
                        ' With no row, ServerLocale stays empty and the two login values keep
                        ' their initial contents.
                        If .HasRows Then
                            .Read()
                            ServerLocale = UCase(Trim(.GetString(0)))
                            Try
                                ' GetValue returns the binary column as a byte array. If the value
                                ' is null, assigning DBNull to a byte array throws, and the fixed
                                ' value built by StringToBinary is used instead.
                                AppoggioSID = .GetValue(1)
                            Catch ex As Exception
                                AppoggioSID = StringToBinary("0x010100000000000512000000")
                            End Try
                            Try
                                AppoggioNSID = .GetString(2).Trim
                            Catch ex As Exception
                                ' A null login name makes GetString throw, so this placeholder
                                ' text is used instead.
                                AppoggioNSID = "---\---"
                            End Try
                        End If
                        ' The context connection allows only one open reader, so each reader is
                        ' closed before the next command is created.
                        .Close()
                    End With

                    LineaProgramma = 2%

                    Try
                        ' LX001 is run as a stored procedure with the day, month and procedure
                        ' values and returns a check value in @O_P04. The procedure continues only
                        ' if that value matches the year-derived value computed below.
                        cmd = New SqlCommand("LX001", conn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Transaction = Transazione
                    Catch ex As Exception
                        swErrore = True
                        StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
                        pipe.Send(StringaErrore.ToString)
                    End Try

                    If Not swErrore Then

                        '---
                        '--- Giorno
                        '---

                        NomeParam = "@I_P01"

                        ' Despite the variable name, this first input carries the session day
                        ' value.
                        sParAnnoChiamata = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        sParAnnoChiamata.Value = GiornoSessione
                        sParAnnoChiamata.Direction = ParameterDirection.Input

                        '---
                        '--- Mese
                        '---

                        NomeParam = "@I_P02"

                        p4 = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        p4.Value = MeseSessione
                        p4.Direction = ParameterDirection.Input

                        '---
                        '--- Valore di controllo
                        '---

                        NomeParam = "@I_P03"

                        SIDValoreParam = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        ' The enum is passed as its underlying integer.
                        SIDValoreParam.Value = NomeSP
                        SIDValoreParam.Direction = ParameterDirection.Input

                        NomeParam = "@O_P04"

                        ' Output only; it is read back after ExecuteNonQuery returns.
                        NumeroChiamataParam = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        NumeroChiamataParam.Direction = ParameterDirection.Output

                        LineaProgramma = 3%

                        Try
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception
                            swErrore = True
                            StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
                            pipe.Send(StringaErrore.ToString)
                        End Try

                        If Not swErrore Then

                            ' A DBNull output makes this conversion throw, which the outer handler
                            ' turns into -1.
                            ValoreMDG = CType(NumeroChiamataParam.Value, Integer)

                            ' The expected value is (year * MOLTIPLICATORE) Mod DIVISORECORRETTO
                            ' for the same DataOdierna; any mismatch rolls back with -3.
                            If ValoreMDG = ((DatePart(DateInterval.Year, DataOdierna) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then

                                ' InAggiornamento of the first Configurazione row decides whether
                                ' work may go on.
                                sqlStm = "select InAggiornamento from Configurazione"

                                cmd = New SqlCommand(sqlStm, conn)

                                cmd.Transaction = Transazione

                                LineaProgramma = 4%

                                'eseguo la query restituendo un datareader

                                Try
                                    dr = cmd.ExecuteReader()
                                Catch ex As Exception
                                    swErrore = True
                                    StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
                                    pipe.Send(StringaErrore.ToString)
                                End Try

                                If Not swErrore Then

                                    With dr
                                        If .HasRows Then
                                            .Read()
                                            ' GetBoolean throws on a null value, which sends
                                            ' control to the outer handler with -1.
                                            SwRitornoNumeratoreChiamate = .GetBoolean(0)
                                        Else
                                            SwRitornoNumeratoreChiamate = True
                                        End If
                                        .Close()
                                    End With

                                    ' False is the only value that lets the removal continue;
                                    ' True, or a missing row, returns -4.
                                    If SwRitornoNumeratoreChiamate = False Then

                                        ' Reset so that an empty result leaves the found flag
                                        ' unequal to any real organization key.
                                        SIDServerAperturaRighe = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                        ' The organization lookup returns its own key, used as the
                                        ' found flag, and HomeServer, which is compared with the
                                        ' local server below.
                                        sqlStm = "select SIDOrganizzazione, HomeServer"
                                        sqlStm &= " from Organizzazioni"
                                        sqlStm &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                        cmd = New SqlCommand(sqlStm, conn)

                                        cmd.Transaction = Transazione

                                        LineaProgramma = 5%

                                        'eseguo la query restituendo un datareader

                                        Try
                                            dr = cmd.ExecuteReader()
                                        Catch ex As Exception
                                            swErrore = True
                                            StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
                                            pipe.Send(StringaErrore.ToString)
                                        End Try

                                        If Not swErrore Then

                                            With dr
                                                If .HasRows Then
                                                    .Read()
                                                    SIDServerAperturaRighe = .GetGuid(0)
                                                    ' A null HomeServer makes GetString throw, so such a
                                                    ' row ends in the outer handler with -1 rather than
                                                    ' in the -5 or -6 branches.
                                                    strTmp = .GetString(1).Trim.ToUpper
                                                End If

                                                .Close()

                                            End With

                                            ' Excluding GUID_NULLO stops a null organization key
                                            ' from matching the reset found flag. A missing
                                            ' organization returns -5.
                                            If SIDServerAperturaRighe = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then

                                                ' Work continues only when HomeServer names this
                                                ' server or is blank; any other server name leads to
                                                ' -6. The comparison ignores case because both sides
                                                ' were upper-cased.
                                                If strTmp = ServerLocale Or Trim(strTmp) = "" Then

                                                    ' Reset again before the workstation lookup, so the
                                                    ' organization match above cannot carry over into
                                                    ' this test.
                                                    SIDServerAperturaRighe = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                    ' Checks that the workstation is registered under
                                                    ' the organization; if it is not, the procedure
                                                    ' returns -115.
                                                    sqlStm = "select SIDOrganizzazione"
                                                    sqlStm &= " from Postazioni"
                                                    sqlStm &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                    sqlStm &= "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

                                                    cmd = New SqlCommand(sqlStm, conn)

                                                    cmd.Transaction = Transazione

                                                    LineaProgramma = 6%

                                                    'eseguo la query restituendo un datareader

                                                    Try
                                                        dr = cmd.ExecuteReader()
                                                    Catch ex As Exception
                                                        swErrore = True
                                                        StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
                                                        pipe.Send(StringaErrore.ToString)
                                                    End Try

                                                    If Not swErrore Then

                                                        With dr
                                                            If .HasRows Then
                                                                .Read()
                                                                SIDServerAperturaRighe = .GetGuid(0)
                                                            End If

                                                            .Close()

                                                        End With

                                                        If SIDServerAperturaRighe = SIDOrganizzazione Then

                                                            '---
                                                            '--- In app SIDOperatoreAssegnato
                                                            '---

                                                            SIDServerAperturaRighe = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                            ' Reads the call's history row by its four-part key;
                                                            ' -86 means no such row exists.
                                                            sqlStm = "select SIDOrganizzazione, SIDOperatoreAssegnato"
                                                            sqlStm &= " from StoricoChiamate"
                                                            sqlStm &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                            sqlStm &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                            sqlStm &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                            sqlStm &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                            cmd = New SqlCommand(sqlStm, conn)

                                                            cmd.Transaction = Transazione

                                                            LineaProgramma = 7%

                                                            'eseguo la query restituendo un datareader

                                                            Try
                                                                dr = cmd.ExecuteReader()
                                                            Catch ex As Exception
                                                                swErrore = True
                                                                StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
                                                                pipe.Send(StringaErrore.ToString)
                                                            End Try

                                                            If Not swErrore Then

                                                                With dr
                                                                    If .HasRows Then

                                                                        .Read()

                                                                        NumeroCampo = 0%

                                                                        ' NumeroCampo walks the columns in order, so the
                                                                        ' organization key is column 0 and
                                                                        ' SIDOperatoreAssegnato is column 1.
                                                                        SIDServerAperturaRighe = .GetGuid(NumeroCampo)
                                                                        NumeroCampo += 1%

                                                                        Try
                                                                            ' A null SIDOperatoreAssegnato cannot be assigned to
                                                                            ' a byte array, so the catch leaves Nothing.
                                                                            AppoggioIDSistema = .GetValue(NumeroCampo)
                                                                        Catch ex As Exception
                                                                            AppoggioIDSistema = Nothing
                                                                        End Try

                                                                    End If

                                                                    .Close()

                                                                End With

                                                                ' SIDServerAperturaRighe was reset before this read,
                                                                ' so equality shows that the history row exists.
                                                                If SIDServerAperturaRighe = SIDOrganizzazione Then

                                                                    ' The assigned operator's SID is compared with the
                                                                    ' caller's SID only while swCampoValido is True. If
                                                                    ' the whole condition fails, the procedure returns
                                                                    ' -101.
                                                                    If swCampoValido = False _
                                                                    Or (swCampoValido = True _
                                                                        And BinaryToSQLString(AppoggioIDSistema) = BinaryToSQLString(AppoggioSID)) Then

                                                                        SIDServerAperturaRighe = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                        ' Looks for the share row being removed, with the
                                                                        ' workstation as the fifth key part. Without that
                                                                        ' row the procedure returns -311 and deletes
                                                                        ' nothing.
                                                                        sqlStm = "select SIDOrganizzazione"
                                                                        sqlStm &= " from StoricoChiamateCondivisioni"
                                                                        sqlStm &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                        sqlStm &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                        sqlStm &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                        sqlStm &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                        sqlStm &= "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

                                                                        cmd = New SqlCommand(sqlStm, conn)

                                                                        cmd.Transaction = Transazione

                                                                        LineaProgramma = 8%

                                                                        'eseguo la query restituendo un datareader

                                                                        Try
                                                                            dr = cmd.ExecuteReader()
                                                                        Catch ex As Exception
                                                                            swErrore = True
                                                                            StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
                                                                            pipe.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        If Not swErrore Then

                                                                            With dr
                                                                                If .HasRows Then

                                                                                    .Read()

                                                                                    SIDServerAperturaRighe = .GetGuid(0)

                                                                                End If

                                                                                .Close()

                                                                            End With

                                                                            ' From here the share is known to exist. A null or
                                                                            ' blank note skips the work-log insert, but the
                                                                            ' delete still runs.
                                                                            If SIDServerAperturaRighe = SIDOrganizzazione Then

                                                                                '---
                                                                                '--- Se ha messo del testo lo registro nella workinfo
                                                                                '---

                                                                                If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then

                                                                                    '---
                                                                                    '--- Scrivo l'operazione di modifica nella workinfo
                                                                                    '---

                                                                                    sqlStm = "insert into StoricoChiamateWorkLog"
                                                                                    sqlStm &= " (SIDOrganizzazione,"
                                                                                    sqlStm &= " SIDTipoChiamata,"
                                                                                    sqlStm &= " AnnoRiferimento,"
                                                                                    sqlStm &= " NumeroChiamata,"
                                                                                    sqlStm &= " DataCreazione,"
                                                                                    sqlStm &= " SIDUnico,"
                                                                                    sqlStm &= " TestoWorkInfo,"
                                                                                    sqlStm &= " SwPublic,"
                                                                                    sqlStm &= " SIDOperatoreCreazione)"

                                                                                    ' Key values are written as literals, DataCreazione
                                                                                    ' comes from TimeToSQLString(DataOdierna) and
                                                                                    ' SIDUnico is a fresh Guid, so each note becomes its
                                                                                    ' own row.
                                                                                    sqlStm &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                    sqlStm &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                    sqlStm &= AnnoRiferimento.ToString & ","
                                                                                    sqlStm &= NumeroChiamata.ToString & ","

                                                                                    sqlStm &= TimeToSQLString(DataOdierna) & ","

                                                                                    sqlStm &= "'" & System.Guid.NewGuid.ToString & "',"

                                                                                    ' The note text goes in as the @TestoWorkInfo
                                                                                    ' parameter, added below as NVarChar(max), so its
                                                                                    ' content is sent as a value and not as part of the
                                                                                    ' statement text.
                                                                                    sqlStm &= "@TestoWorkInfo,"
                                                                                    ' Converting the SqlBoolean to SqlByte and then to
                                                                                    ' text gives 1 for True and 0 for False.
                                                                                    sqlStm &= SwPublic.ToSqlByte.ToString & ","

                                                                                    ' SIDOperatoreCreazione is the caller's login SID
                                                                                    ' read in step 1, or its fallback value.
                                                                                    sqlStm &= BinaryToSQLString(AppoggioSID) & ")"

                                                                                    cmd = New SqlCommand(sqlStm, conn)

                                                                                    cmd.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString

                                                                                    cmd.Transaction = Transazione

                                                                                    LineaProgramma = 9%

                                                                                    'eseguo il comando

                                                                                    Try
                                                                                        ' A failed insert sets swErrore, which skips the
                                                                                        ' delete and rolls back with -1.
                                                                                        cmd.ExecuteNonQuery()
                                                                                    Catch ex As Exception
                                                                                        swErrore = True
                                                                                        StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                End If

                                                                                If Not swErrore Then

                                                                                    ' Deletes the share row found in step 8, matched by
                                                                                    ' the same five key values.
                                                                                    sqlStm = "delete from StoricoChiamateCondivisioni"
                                                                                    sqlStm &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                    sqlStm &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                    sqlStm &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                    sqlStm &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                    sqlStm &= "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

                                                                                    cmd = New SqlCommand(sqlStm, conn)

                                                                                    cmd.Transaction = Transazione

                                                                                    LineaProgramma = 10%

                                                                                    'eseguo il comando

                                                                                    Try
                                                                                        ' A failed delete also undoes the work-log insert,
                                                                                        ' because both are in the same transaction.
                                                                                        cmd.ExecuteNonQuery()
                                                                                    Catch ex As Exception
                                                                                        swErrore = True
                                                                                        StringaErrore = "[" & NomeSP.ToString & " - " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If Not swErrore Then

                                                                                        '---
                                                                                        '--- Invio i messaggi se tutto è andato ok
                                                                                        '---

                                                                                        ogMail = New OggettoMail(conn, Transazione, SIDOrganizzazione)

                                                                                        ' OggettoMail receives the same connection and
                                                                                        ' transaction. Its boolean result only decides
                                                                                        ' between 6 and 20; the removal is committed in both
                                                                                        ' cases.
                                                                                        If ogMail.InviaMessaggi_TicketRimozioneCondivisione(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, AppoggioNSID, TestoWorkinfo, SwPublic) Then
                                                                                            Ritorno = 6
                                                                                        Else
                                                                                            Ritorno = 20
                                                                                        End If

                                                                                        ' The commit comes after the mail step, so whatever
                                                                                        ' OggettoMail did through the shared transaction
                                                                                        ' becomes permanent together with the delete.
                                                                                        Transazione.Commit()

                                                                                    Else
                                                                                        ' Reached when the delete failed.
                                                                                        Transazione.Rollback()
                                                                                        Ritorno = -1%
                                                                                    End If

                                                                                Else
                                                                                    ' Reached when the work-log insert failed.
                                                                                    Transazione.Rollback()
                                                                                    Ritorno = -1%
                                                                                End If

                                                                            Else
                                                                                Transazione.Rollback()
                                                                                ' The workstation holds no share on this call.
                                                                                Ritorno = -311%
                                                                            End If

                                                                        Else
                                                                            Transazione.Rollback()
                                                                            ' The share lookup command itself failed.
                                                                            Ritorno = -1%
                                                                        End If

                                                                    Else
                                                                        Transazione.Rollback()
                                                                        ' The condition on swCampoValido and the operator
                                                                        ' SIDs did not hold.
                                                                        Ritorno = -101%
                                                                    End If

                                                                Else
                                                                    Transazione.Rollback()
                                                                    ' The call is not present in StoricoChiamate.
                                                                    Ritorno = -86%
                                                                End If

                                                            Else
                                                                Transazione.Rollback()
                                                                ' The call-history read failed.
                                                                Ritorno = -1%
                                                            End If

                                                        Else
                                                            Transazione.Rollback()
                                                            ' The workstation is not registered under this
                                                            ' organization.
                                                            Ritorno = -115%
                                                        End If

                                                    Else
                                                        Transazione.Rollback()
                                                        ' The workstation lookup command failed.
                                                        Ritorno = -1%
                                                    End If

                                                Else
                                                    '---
                                                    '--- Procedura su server not owner
                                                    '--- la rimando indietro che è meglio!
                                                    '---

                                                    Transazione.Rollback()
                                                    Ritorno = -6%

                                                End If

                                            Else
                                                Transazione.Rollback()
                                                ' The organization was not found, or its key is
                                                ' GUID_NULLO.
                                                Ritorno = -5%
                                            End If

                                        Else
                                            Transazione.Rollback()
                                            ' The organization lookup command failed.
                                            Ritorno = -1%
                                        End If

                                    Else
                                        Transazione.Rollback()
                                        ' Configurazione is flagged as being updated, or it has no
                                        ' row.
                                        Ritorno = -4%
                                    End If

                                Else
                                    Transazione.Rollback()
                                    ' The Configurazione read failed.
                                    Ritorno = -1%
                                End If

                            Else
                                Transazione.Rollback()
                                ' The LX001 check value did not match the year-derived value.
                                Ritorno = -3%
                            End If

                        Else
                            Transazione.Rollback()
                            ' Running LX001 failed.
                            Ritorno = -1%
                        End If

                    Else
                        Transazione.Rollback()
                        ' Building the LX001 command failed.
                        Ritorno = -1%
                    End If

                Else
                    Transazione.Rollback()
                    ' The login query failed; here, as in every -1 branch, StringaErrore holds the
                    ' step number and the exception message.
                    Ritorno = -1%
                End If

            End If

        Catch ex As Exception
            ' The outer handler tags the text with 0000 and the last step reached. For example, a
            ' failure while reading the call history yields "[SPChiamataRimuoviCondivisione - 0000
            ' - LP: 0007] - " followed by the message.
            StringaErrore = "[" & NomeSP.ToString & " - 0000 - LP: " & Right("0000" & LineaProgramma.ToString, 4) & "] - " & ex.Message
            pipe.Send(StringaErrore.ToString)
            ' A reader left open by the failing read is closed first, so the rollback can run on
            ' the connection.
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If Not Transazione Is Nothing Then
                ' A rollback is attempted whenever a transaction was started, regardless of which
                ' step failed.
                Transazione.Rollback()
            End If
            Ritorno = -1%
        Finally
            ' Disposing the context connection ends the procedure's use of it on every path.
            If Not conn Is Nothing Then conn.Dispose()
        End Try

    End Sub

End Class
