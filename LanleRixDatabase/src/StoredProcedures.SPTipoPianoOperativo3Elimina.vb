' Deletes one row from TipiPianoOperativo3 as a SQL CLR stored procedure, after a chain of checks
' that all run in one transaction on the context connection. The checks go in this order: read the
' current server name and login SID, exchange date-derived codes with LX001, read the update flag
' in Configurazione, check the organisation and its home server, refuse system types, refuse when
' draft or version rows refer to the type, and confirm the row exists. Each step nests inside the
' one before it. A failing check rolls back and sets a negative Ritorno, and success commits and
' sets 3. The variables CC, DR, GUIDDaCercare and Errore are reused by every step, so each step
' resets or overwrites them before use.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Ritorno is the result code: 3 for a committed delete, -1 for any caught exception, and -3 to
    ''' -9 for the checks that refused the delete. StringaErrore is assigned only inside the Catch
    ''' blocks, where it is also sent through the pipe, so the coded refusals and success leave it
    ''' unset by this method.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPTipoPianoOperativo3Elimina(<Out()> ByRef Ritorno As SqlTypes.SqlInt32, <Out()> ByRef StringaErrore As SqlTypes.SqlString, ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoPianoOperativo1 As SqlTypes.SqlGuid, ByVal SIDTipoPianoOperativo2 As SqlTypes.SqlGuid, ByVal SIDTipoPianoOperativo3 As SqlTypes.SqlGuid)
        ' NomeSP is sent to LX001 as @I_P03 and its name is added to every error message, so the
        ' caller can tell which routine failed.
        Dim NomeSP As LanleRix.Database.TipoProcedura = LanleRix.Database.TipoProcedura.POSTICIPATO_SPTipoPianoOperativo3Elimina

        ' CC holds each command in turn, and each new command replaces the reference to the
        ' previous one; the command still referenced at the end is disposed after the transaction
        ' is finished.
        Dim CC As SqlClient.SqlCommand
        Dim CNN As SqlClient.SqlConnection
        Dim _dataOraCreazione As Date
        ' Holds the organisation's HomeServer, uppercased and trimmed so it compares with Accesso;
        ' it stays empty when the organisation row is not found, but that case already ends with
        ' -5.
        Dim Organizzazione As String = ""
        Dim Par01 As SqlClient.SqlParameter
        Dim Par02 As SqlClient.SqlParameter
        Dim Par03 As SqlClient.SqlParameter
        Dim InAggiornamento As Boolean = True
        Dim NomeParametro As String
        Dim Parametro As SqlClient.SqlParameter
        ' Parametro1 is the day code and Parametro2 the month code sent to LX001; Parametro3
        ' receives the code LX001 returns, which is checked against a year code.
        Dim Parametro1 As Integer
        Dim Parametro2 As Integer
        Dim Parametro3 As Integer
        ' The current server name, uppercased and trimmed; it stays empty when the first query
        ' returns no row.
        Dim Accesso As String = ""
        ' New Byte(85) gives an array of 86 elements, indexes 0 to 85; it is later replaced by the
        ' SID bytes or by the fallback value.
        Dim ServerName As Byte() = New Byte(85) {}
        ' Used as the found marker for each lookup: a query that returns a row copies its GUID
        ' here, and the comparison that follows decides the branch.
        Dim GUIDDaCercare As System.Guid

        ' Error messages go to the client through this pipe as well as through StringaErrore.
        Dim Pipe As Microsoft.SqlServer.Server.SqlPipe = Microsoft.SqlServer.Server.SqlContext.Pipe
        CC = Nothing
        Dim ComandoSql As String
        ' Starts False as a Boolean default and is set to True only by a Catch block; every later
        ' step checks it before touching DR or CC.
        Dim Errore As Boolean
        ' DR is reused for every query, and each reader is closed inside its With block before the
        ' next command runs on CNN, because the context connection allows only one open reader.
        Dim DR As SqlClient.SqlDataReader = Nothing

        ' The time is read once so that day, month and year come from the same instant; reading it
        ' again could mix the day of one date with the year of the next around midnight or New
        ' Year.
        _dataOraCreazione = System.DateTime.Now

        ' For example, on the 15th the value sent is (15 * MOLTIPLICATORE) Mod DIVISORE1, so the
        ' code changes every day.
        Parametro1 = (DatePart(DateInterval.Day, _dataOraCreazione) * MOLTIPLICATORE) Mod DIVISORE1
        ' For example, in month 3 the value sent is (3 * MOLTIPLICATORE) Mod DIVISORE2; it uses a
        ' separate divisor from the day code.
        Parametro2 = (DatePart(DateInterval.Month, _dataOraCreazione) * MOLTIPLICATORE) Mod DIVISORE2

        ' Every command below runs on this context connection and inside tr, so the checks and the
        ' delete form one unit that is either committed or rolled back as a whole.
        CNN = New SqlClient.SqlConnection("context connection=true")
        ' The connection must be open before BeginTransaction can be called on it.
        CNN.Open()
        ' Each command below sets CC.Transaction = tr, because ADO.NET refuses to execute a
        ' command on a connection with a pending local transaction unless the command is enlisted
        ' in it.
        Dim tr As SqlClient.SqlTransaction = CNN.BeginTransaction

        'leggo l'accesso che c'è adesso
        ComandoSql = "select @@servername, suser_sid(original_login())"
        ' @@servername gives the name of the current instance, and suser_sid(original_login())
        ' gives the SID of the login that opened the session, even after a context switch.
        CC = New SqlClient.SqlCommand(ComandoSql, CNN)
        CC.Transaction = tr
        Try
            ' Exceptions are caught rather than rethrown, so a failure reaches the caller as
            ' Ritorno -1 plus a message, and the transaction is rolled back in the matching Else.
            DR = CC.ExecuteReader
        Catch exSQL As Exception
            Errore = True
            ' The suffix numbers 0001 to 0009 mark the step that failed; keep them unique if steps
            ' are added.
            StringaErrore = exSQL.Message & " (" & NomeSP.ToString & " - 0001)"
            Pipe.Send(StringaErrore.ToString)
        End Try

        ' When ExecuteReader failed, DR is Nothing, so it may only be used after this Errore
        ' check.
        If Errore = False Then
            With DR
                ' Only the first row is read; the query has no FROM, so it yields one row.
                If .HasRows = True Then
                    .Read()
                    ' The server name is uppercased and trimmed so that the comparison with
                    ' HomeServer, which is normalised the same way, ignores case and spaces. If no
                    ' row comes back, Accesso stays empty.
                    Accesso = UCase(Trim(.GetString(0)))
                    Try
                        ' suser_sid can return NULL, and then the cast to Byte() throws, so the
                        ' fixed fallback value is used instead.
                        ServerName = CType(.GetValue(1), Byte())
                    Catch exSQL As Exception
                        ' This runs when the cast above throws; the string is converted with
                        ' Funzioni_di_conversione.StringToBinary and stored in ServerName.
                        ServerName = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                    End Try
                End If

                ' The reader must be closed here, before the LX001 command executes on the same
                ' connection.
                .Close()
            End With

            Try
                ' LX001 is called as a stored procedure with the day code, the month code and the
                ' procedure identifier, and it replies through @O_P04.
                CC = New SqlClient.SqlCommand("LX001", CNN)
                CC.CommandType = CommandType.StoredProcedure
                CC.Transaction = tr
            Catch exSQL As Exception
                Errore = True
                StringaErrore = exSQL.Message & " (" & NomeSP.ToString & " - 0002)"
                Pipe.Send(StringaErrore.ToString)
            End Try

            If Errore = False Then
                NomeParametro = "@I_P01"
                ' The parameters are bound by name, so these names must match the parameter names
                ' declared by LX001; the order in which they are added does not matter.
                Par01 = CC.Parameters.Add(NomeParametro, SqlDbType.Int)
                Par01.Value = Parametro1
                Par01.Direction = ParameterDirection.Input

                NomeParametro = "@I_P02"
                Par02 = CC.Parameters.Add(NomeParametro, SqlDbType.Int)
                Par02.Value = Parametro2
                Par02.Direction = ParameterDirection.Input

                NomeParametro = "@I_P03"
                Par03 = CC.Parameters.Add(NomeParametro, SqlDbType.Int)
                ' The enum value is passed as an Int parameter, so renumbering TipoProcedura
                ' changes what LX001 receives.
                Par03.Value = NomeSP
                Par03.Direction = ParameterDirection.Input

                NomeParametro = "@O_P04"
                ' No value is set on the output parameter; after ExecuteNonQuery it holds the code
                ' LX001 wrote into it.
                Parametro = CC.Parameters.Add(NomeParametro, SqlDbType.Int)
                Parametro.Direction = ParameterDirection.Output

                Try
                    ' Output parameter values are available only after the command has finished,
                    ' so Parametro.Value is read after this call.
                    CC.ExecuteNonQuery()
                Catch exSQL As Exception
                    Errore = True
                    StringaErrore = exSQL.Message & " (" & NomeSP.ToString & " - 0003)"
                    Pipe.Send(StringaErrore.ToString)
                End Try

                If Errore = False Then
                    ' The output code must equal the value derived from the current year with
                    ' DIVISORECORRETTO; any other reply ends the routine with -3 and nothing is
                    ' changed.
                    Parametro3 = CInt(Parametro.Value)
                    ' The year code uses the same _dataOraCreazione as the day and month codes, so
                    ' all three come from one instant even if the clock crosses midnight between
                    ' the calls.
                    If Parametro3 = ((DatePart(DateInterval.Year, _dataOraCreazione) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                        ' The query has no WHERE clause, so when Configurazione holds several rows
                        ' only the first one returned decides.
                        ComandoSql = "select InAggiornamento from Configurazione"
                        CC = New SqlClient.SqlCommand(ComandoSql, CNN)
                        CC.Transaction = tr
                        Try
                            DR = CC.ExecuteReader
                        Catch exSQL As Exception
                            Errore = True
                            StringaErrore = exSQL.Message & " (" & NomeSP.ToString & " - 0004)"
                            Pipe.Send(StringaErrore.ToString)
                        End Try

                        If Errore = False Then
                            With DR
                                If .HasRows = True Then
                                    .Read()
                                    ' Only the first Configurazione row is read. A missing row
                                    ' counts as an update in progress, so the routine returns -4
                                    ' instead of going on.
                                    InAggiornamento = .GetBoolean(0)
                                Else
                                    InAggiornamento = True
                                End If

                                .Close()
                            End With
                            ' The routine goes on only when the flag is explicitly False; True or
                            ' a missing row both lead to -4.
                            If InAggiornamento = False Then
                                ' The value is reset to GUID_NULLO before each lookup, so when no
                                ' row is found the following comparison fails rather than reusing
                                ' the previous result.
                                GUIDDaCercare = GUID_NULLO
                                ' HomeServer is read together with the key, so one query both
                                ' proves the organisation exists and gives the server allowed to
                                ' change it.
                                ComandoSql = "select SIDOrganizzazione, HomeServer"
                                ComandoSql &= " from Organizzazioni"
                                ComandoSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                CC = New SqlClient.SqlCommand(ComandoSql, CNN)
                                ' The GUID is passed as a typed UniqueIdentifier parameter, never
                                ' concatenated into the SQL text, and the same pattern is used by
                                ' every query below.
                                CC.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                CC.Transaction = tr
                                Try
                                    DR = CC.ExecuteReader
                                Catch exSQL As Exception
                                    Errore = True
                                    StringaErrore = exSQL.Message & " (" & NomeSP.ToString & " - 0005)"
                                    Pipe.Send(StringaErrore.ToString)
                                End Try

                                If Errore = False Then
                                    With DR
                                        If .HasRows = True Then
                                            .Read()
                                            ' GUIDDaCercare changes only when a row comes back, so
                                            ' with no row it keeps GUID_NULLO from the reset
                                            ' above.
                                            GUIDDaCercare = .GetGuid(0)
                                            ' Normalised the same way as Accesso, so the two
                                            ' compare equal when they differ only in case or
                                            ' spaces.
                                            Organizzazione = UCase(Trim(.GetString(1)))
                                        End If

                                        .Close()
                                    End With

                                    ' The organisation has to exist and must not be GUID_NULLO;
                                    ' otherwise the result is -5.
                                    If GUIDDaCercare = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then
                                        ' An empty HomeServer lets any server delete. Otherwise
                                        ' only the organisation's home server may do it, and any
                                        ' other server gets -6.
                                        If Organizzazione = Accesso Or Trim(Organizzazione) = "" Then
                                            ' Types under GUID_SISTEMA are never deleted here and
                                            ' return -7.
                                            If SIDTipoPianoOperativo1 <> GUID_SISTEMA Then
                                                ' Reset again before the draft lookup, because
                                                ' GUIDDaCercare still holds the organisation GUID
                                                ' from the previous check and would otherwise look
                                                ' like a match.
                                                GUIDDaCercare = GUID_NULLO
                                                ' All four keys are matched, so only drafts of this
                                                ' exact type under this organisation and both parent
                                                ' levels block the delete.
                                                ComandoSql = "select SIDOrganizzazione"
                                                ComandoSql &= " from TipiPianoOperativoBozze"
                                                ComandoSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                                ComandoSql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                ComandoSql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                ComandoSql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
                                                CC = New SqlClient.SqlCommand(ComandoSql, CNN)
                                                CC.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                CC.Parameters.Add("@SIDTipoPianoOperativo1", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo1
                                                CC.Parameters.Add("@SIDTipoPianoOperativo2", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo2
                                                CC.Parameters.Add("@SIDTipoPianoOperativo3", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo3
                                                CC.Transaction = tr
                                                Try
                                                    DR = CC.ExecuteReader
                                                Catch exSQL As Exception
                                                    Errore = True
                                                    StringaErrore = exSQL.Message & " (" & NomeSP.ToString & " - 0006)"
                                                    Pipe.Send(StringaErrore.ToString)
                                                End Try

                                                If Errore = False Then
                                                    With DR
                                                        ' One matching row is enough to block; the value
                                                        ' read is the organisation key, which equals
                                                        ' SIDOrganizzazione for any row the WHERE clause
                                                        ' lets through.
                                                        If .HasRows Then
                                                            .Read()
                                                            GUIDDaCercare = .GetGuid(0)
                                                        End If

                                                        .Close()
                                                    End With

                                                    ' A matching draft row blocks the delete with -9.
                                                    ' Only a result equal to SIDOrganizzazione counts as
                                                    ' found, because the value was reset to GUID_NULLO
                                                    ' before the query.
                                                    If GUIDDaCercare <> SIDOrganizzazione Then

                                                        ' Reset again so that a draft lookup that found
                                                        ' nothing does not carry a stale value into the
                                                        ' version lookup.
                                                        GUIDDaCercare = GUID_NULLO
                                                        ComandoSql = "select SIDOrganizzazione"
                                                        ' Same four-key filter as the draft lookup, applied
                                                        ' to the version table.
                                                        ComandoSql &= " from TipiPianoOperativoVersioni"
                                                        ComandoSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                                        ComandoSql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                        ComandoSql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                        ComandoSql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
                                                        CC = New SqlClient.SqlCommand(ComandoSql, CNN)
                                                        CC.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                        CC.Parameters.Add("@SIDTipoPianoOperativo1", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo1
                                                        CC.Parameters.Add("@SIDTipoPianoOperativo2", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo2
                                                        CC.Parameters.Add("@SIDTipoPianoOperativo3", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo3
                                                        CC.Transaction = tr
                                                        Try
                                                            DR = CC.ExecuteReader
                                                        Catch exSQL As Exception
                                                            Errore = True
                                                            StringaErrore = exSQL.Message & " (" & NomeSP.ToString & " - 0007)"
                                                            Pipe.Send(StringaErrore.ToString)
                                                        End Try

                                                        If Errore = False Then
                                                            With DR
                                                                If .HasRows Then
                                                                    .Read()
                                                                    GUIDDaCercare = .GetGuid(0)
                                                                End If

                                                                .Close()
                                                            End With

                                                            ' A matching version row blocks the delete with the
                                                            ' same -9 as a draft, so the caller cannot tell from
                                                            ' the code which of the two tables held it.
                                                            If GUIDDaCercare <> SIDOrganizzazione Then
                                                                ' Reset before the existence check on the target
                                                                ' table, for the same reason as the earlier resets.
                                                                GUIDDaCercare = GUID_NULLO
                                                                ComandoSql = "select SIDOrganizzazione"
                                                                ' The row is looked up first with the same keys the
                                                                ' delete uses, so a missing type gives -8 instead of
                                                                ' a delete that affects no rows.
                                                                ComandoSql &= " from TipiPianoOperativo3"
                                                                ComandoSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                ComandoSql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                                ComandoSql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                                ComandoSql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
                                                                CC = New SqlClient.SqlCommand(ComandoSql, CNN)
                                                                CC.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                                CC.Parameters.Add("@SIDTipoPianoOperativo1", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo1
                                                                CC.Parameters.Add("@SIDTipoPianoOperativo2", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo2
                                                                CC.Parameters.Add("@SIDTipoPianoOperativo3", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo3
                                                                CC.Transaction = tr
                                                                Try
                                                                    DR = CC.ExecuteReader
                                                                Catch exSQL As Exception
                                                                    Errore = True
                                                                    StringaErrore = exSQL.Message & " (" & NomeSP.ToString & " - 0008)"
                                                                    Pipe.Send(StringaErrore.ToString)
                                                                End Try

                                                                If Errore = False Then
                                                                    With DR
                                                                        If .HasRows Then
                                                                            .Read()
                                                                            GUIDDaCercare = .GetGuid(0)
                                                                        End If

                                                                        .Close()
                                                                    End With

                                                                    ' The type has to exist for this organisation and
                                                                    ' both parent levels; if it does not, the result is
                                                                    ' -8 and there is nothing to delete.
                                                                    If GUIDDaCercare = SIDOrganizzazione Then
                                                                        If Errore = False Then
                                                                            ' The delete uses the same four keys as the
                                                                            ' existence check just above, and both run in the
                                                                            ' same transaction.
                                                                            ComandoSql = "delete from TipiPianoOperativo3"
                                                                            ComandoSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                            ComandoSql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                                            ComandoSql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                                            ComandoSql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
                                                                            CC = New SqlClient.SqlCommand(ComandoSql, CNN)
                                                                            CC.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                                                            CC.Parameters.Add("@SIDTipoPianoOperativo1", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo1
                                                                            CC.Parameters.Add("@SIDTipoPianoOperativo2", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo2
                                                                            CC.Parameters.Add("@SIDTipoPianoOperativo3", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo3
                                                                            CC.Transaction = tr
                                                                            Try
                                                                                ' The affected-row count is not read; the outcome
                                                                                ' depends only on whether the command throws.
                                                                                CC.ExecuteNonQuery()
                                                                            Catch exSQL As Exception
                                                                                Errore = True
                                                                                StringaErrore = exSQL.Message & " (" & NomeSP.ToString & " - 0009)"
                                                                                Pipe.Send(StringaErrore.ToString)
                                                                            End Try

                                                                            If Errore = False Then
                                                                                ' This is the only commit. Every other branch rolls
                                                                                ' back tr, so the caller sees 3 only when all checks
                                                                                ' passed and the delete ran without error.
                                                                                tr.Commit()
                                                                                Ritorno = 3
                                                                            Else
                                                                                ' The delete is the only write in the routine, so
                                                                                ' rolling back here leaves every table as it was
                                                                                ' before the call.
                                                                                tr.Rollback()
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            tr.Rollback()
                                                                            Ritorno = -1
                                                                        End If
                                                                    Else
                                                                        ' Reached when TipiPianoOperativo3 has no row with
                                                                        ' these four keys.
                                                                        tr.Rollback()
                                                                        Ritorno = -8
                                                                    End If
                                                                Else
                                                                    ' Reached when the TipiPianoOperativo3 lookup threw,
                                                                    ' suffix 0008.
                                                                    tr.Rollback()
                                                                    Ritorno = -1
                                                                End If
                                                            Else
                                                                ' Reached when TipiPianoOperativoVersioni holds a
                                                                ' row for this type.
                                                                tr.Rollback()
                                                                Ritorno = -9
                                                            End If
                                                        Else
                                                            ' Reached when the version lookup threw, suffix
                                                            ' 0007.
                                                            tr.Rollback()
                                                            Ritorno = -1
                                                        End If
                                                    Else
                                                        ' Reached when TipiPianoOperativoBozze holds a row
                                                        ' for this type.
                                                        tr.Rollback()
                                                        Ritorno = -9
                                                    End If
                                                Else
                                                    ' Reached when the draft lookup threw, suffix 0006.
                                                    tr.Rollback()
                                                    Ritorno = -1
                                                End If
                                            Else
                                                ' Reached when SIDTipoPianoOperativo1 equals
                                                ' GUID_SISTEMA.
                                                tr.Rollback()
                                                Ritorno = -7
                                            End If
                                        Else
                                            ' Reached when HomeServer is set and differs from the
                                            ' current server name.
                                            tr.Rollback()
                                            Ritorno = -6
                                        End If
                                    Else
                                        ' Reached when the organisation was not found or
                                        ' SIDOrganizzazione is GUID_NULLO.
                                        tr.Rollback()
                                        Ritorno = -5
                                    End If
                                Else
                                    ' Reached when the Organizzazioni lookup threw, suffix 0005.
                                    tr.Rollback()
                                    Ritorno = -1
                                End If
                            Else
                                ' Reached when Configurazione reports an update in progress or has
                                ' no row.
                                tr.Rollback()
                                Ritorno = -4
                            End If
                        Else
                            ' Reached when the Configurazione query threw, suffix 0004.
                            tr.Rollback()
                            Ritorno = -1
                        End If
                    Else
                        ' Reached when LX001 returned a code other than the year code.
                        tr.Rollback()
                        Ritorno = -3
                    End If
                Else
                    ' Reached when executing LX001 threw, suffix 0003.
                    tr.Rollback()
                    Ritorno = -1
                End If
            Else
                ' Reached when building the LX001 command threw, suffix 0002.
                tr.Rollback()
                Ritorno = -1
            End If
        Else
            ' Reached when the first query threw, suffix 0001; DR is still Nothing here, so
            ' nothing is read from it.
            tr.Rollback()
            Ritorno = -1
        End If

        ' Every path above has already committed or rolled back tr, so the cleanup runs after the
        ' transaction is finished.
        If CC IsNot Nothing Then CC.Dispose()
        ' Closing the context connection returns control to the session that called the procedure;
        ' Dispose follows so the object is released as well.
        CNN.Close()
        CNN.Dispose()

    End Sub

End Class
