' Creates or updates one row of TipiPianoOperativo1 for an organization, running every statement
' in a single transaction on the caller's context connection. It first reads the server name and
' the caller's login SID, then calls LX001 with day and month codes and goes on only if the output
' equals a code built from the year. It then requires Configurazione.InAggiornamento to be false,
' the organization row to exist, and its HomeServer to match this server or be blank. Only then
' does it insert a new type or update an existing one. Ritorno carries the outcome: 1 or 2 on
' success, a distinct negative code for each refusal, and -1 for failures, whose message goes to
' StringaErrore and to the client pipe.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Imports LanleRix.AAA_Funzioni_Visual_Basic
Imports LanleRix.Funzioni_di_conversione

Partial Public Class StoredProcedures

    ''' <summary>
    ''' SIDTipoPianoOperativo1 equal to GUID_NULLO asks for an insert, any other value except
    ''' GUID_SISTEMA asks for an update. Every branch sets Ritorno, but StringaErrore is assigned
    ''' only when a caught exception occurs.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPTipoPianoOperativo1CreaOModifica(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoPianoOperativo1 As SqlGuid, ByVal DescrizioneTipoPianoOperativo1 As SqlString, ByVal SwDisabled As SqlBoolean, ByVal SwConsentiAperturaAllUsers As SqlBoolean, <SqlFacet(MaxSize:=-1)> ByVal NoteTipoPianoOperativo1 As SqlString)
        ' Procedura serves twice: its name tags every error message, and its integer value is sent
        ' to LX001 as the third input.
        Dim Procedura As TipoProcedura = TipoProcedura.POSTICIPATO_SPTipoPianoOperativo1CreaOModifica
        Dim cmd As SqlCommand
        Dim sConn As SqlConnection
        Dim dataCorrente As Date
        Dim HomeServer As String = ""
        Dim ParI03, ParI01, ParI02 As SqlParameter
        Dim swInAggiornamento As Boolean = True
        Dim NomeParametro As String
        Dim ParO04 As SqlParameter
        Dim CodiceGiorno, CodiceMese, CodiceRitorno As Integer
        Dim c As String
        ' Buffer ends up holding the binary login SID that is written into SIDOperatoreModifica.
        ' It keeps this initial array only if the server/SID query returns no row.
        Dim Buffer(0 To 85) As Byte
        c = ""
        Dim SIDTrovato As Guid
        Dim Pipe As SqlPipe = SqlContext.Pipe
        cmd = Nothing
        Dim S As String
        Dim swErrore As Boolean
        Dim Sel As SqlDataReader = Nothing
        S = ""
        swErrore = False
        NomeParametro = ""

        ' Now is read once, so the LX001 codes, the year check and DataModifica all use the same
        ' instant.
        dataCorrente = Now
        ' For day 15 the code is (15 * MOLTIPLICATORE) Mod DIVISORE1; the month code below is
        ' built the same way with DIVISORE2.
        CodiceGiorno = (DatePart(DateInterval.Day, dataCorrente) * MOLTIPLICATORE) Mod DIVISORE1
        CodiceMese = (DatePart(DateInterval.Month, dataCorrente) * MOLTIPLICATORE) Mod DIVISORE2

        ' A NULL description or note is stored as an empty text, which the readers expect.
        If DescrizioneTipoPianoOperativo1.IsNull Then DescrizioneTipoPianoOperativo1 = ""
        If NoteTipoPianoOperativo1.IsNull Then NoteTipoPianoOperativo1 = ""
        ' The NULL checks above must run first, so ToString yields real text here; longer
        ' descriptions are cut to their first 100 characters.
        DescrizioneTipoPianoOperativo1 = Left(DescrizioneTipoPianoOperativo1.ToString, 100)

        ' The context connection runs inside the calling session, so no credentials or server
        ' address are needed; it is disposed at the very end.
        sConn = New SqlConnection("context connection=true")
        sConn.Open()

        ' Every command below is given this transaction, which the context connection requires
        ' once a transaction is open. Each exit path then ends it with exactly one Commit or
        ' Rollback.
        Dim Trans As SqlTransaction = sConn.BeginTransaction()

        ' Column 0 is later compared with the organization's HomeServer. Column 1 is the binary
        ' SID of the original login, which still names the real caller under impersonation.
        S = "select @@servername, suser_sid(original_login())"
        cmd = New SqlCommand(S, sConn)
        cmd.Transaction = Trans

        Try
            ' If this query fails, swErrore skips everything else and the outermost Else rolls
            ' back with -1.
            Sel = cmd.ExecuteReader()
        Catch Ex As Exception
            swErrore = True
            StringaErrore = Ex.Message & " (" & Procedura.ToString & " - 0001)"
            Pipe.Send(StringaErrore.ToString)
        End Try

        If swErrore = False Then

            With Sel
                ' With no row, c stays empty, and the HomeServer check can then pass only for a
                ' blank HomeServer.
                If .HasRows Then
                    .Read()
                    c = UCase(Trim(.GetString(0)))

                    Try
                        ' When suser_sid returns NULL, GetValue gives DBNull and the cast throws,
                        ' so the fixed SID literal below is stored instead.
                        Buffer = CType(.GetValue(1), Byte())
                    Catch ex As Exception
                        Buffer = StringToBinary("0x010100000000000512000000")
                    End Try
                End If
                .Close()
            End With

            Try
                ' LX001 acts as a gate: the procedure writes nothing unless the code it returns
                ' matches the year check further down.
                cmd = New SqlCommand("LX001", sConn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Transaction = Trans
            Catch Ex As Exception
                swErrore = True
                StringaErrore = Ex.Message & " (" & Procedura.ToString & " - 0002)"
                Pipe.Send(StringaErrore.ToString)
            End Try

            If swErrore = False Then
                '' Parametro 1:
                NomeParametro = "@I_P01"
                ParI01 = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                ParI01.Value = CodiceGiorno
                ParI01.Direction = ParameterDirection.Input

                '' Parametro 2:
                NomeParametro = "@I_P02"
                ParI02 = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                ParI02.Value = CodiceMese
                ParI02.Direction = ParameterDirection.Input

                '' Parametro 3:
                NomeParametro = "@I_P03"
                ParI03 = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                ' Assigning the enum sends its underlying integer value to the Int parameter.
                ParI03.Value = Procedura
                ParI03.Direction = ParameterDirection.Input

                '' Valore di ritorno:
                NomeParametro = "@O_P04"
                ParO04 = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                ParO04.Direction = ParameterDirection.Output

                '' Eseguo:
                Try
                    cmd.ExecuteNonQuery()
                Catch Ex As Exception
                    swErrore = True
                    StringaErrore = Ex.Message & " (" & Procedura.ToString & " - 0003)"
                    Pipe.Send(StringaErrore.ToString)
                End Try

                If swErrore = False Then
                    ' The output parameter is read only after ExecuteNonQuery succeeded.
                    CodiceRitorno = CInt(ParO04.Value)

                    ' The expected value is the current year times MOLTIPLICATORE, modulo
                    ' DIVISORECORRETTO. Any other returned value ends in a rollback with -3.
                    If CodiceRitorno = (DatePart(DateInterval.Year, dataCorrente) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                        S = "select InAggiornamento from Configurazione"
                        cmd = New SqlCommand(S, sConn)
                        cmd.Transaction = Trans
                        Try
                            Sel = cmd.ExecuteReader()
                        Catch Ex As Exception
                            swErrore = True
                            StringaErrore = Ex.Message & " (" & Procedura.ToString & " - 0004)"
                            Pipe.Send(StringaErrore.ToString)
                        End Try

                        If swErrore = False Then
                            With Sel
                                If .HasRows Then
                                    .Read()
                                    ' A missing Configurazione row is treated like an update in
                                    ' progress, which leads to -4.
                                    swInAggiornamento = .GetBoolean(0)
                                Else
                                    swInAggiornamento = True
                                End If
                                .Close()
                            End With

                            If swInAggiornamento = False Then
                                ' SIDTrovato is reset so that a missing organization row leaves it
                                ' at GUID_NULLO and fails the comparison below.
                                SIDTrovato = GUID_NULLO

                                S = "select SIDOrganizzazione, HomeServer"
                                S = S & " from Organizzazioni"
                                ' The organization GUID is placed in the text as a quoted literal;
                                ' only description and notes are sent as parameters in this
                                ' procedure.
                                S = S & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                cmd = New SqlCommand(S, sConn)
                                cmd.Transaction = Trans
                                Try
                                    Sel = cmd.ExecuteReader()
                                Catch Ex As Exception
                                    swErrore = True
                                    StringaErrore = Ex.Message & " (" & Procedura.ToString & " - 0005)"
                                    Pipe.Send(StringaErrore.ToString)
                                End Try

                                If swErrore = False Then
                                    With Sel
                                        If .HasRows Then
                                            .Read()
                                            SIDTrovato = .GetGuid(0)
                                            ' HomeServer is uppercased and trimmed exactly like c,
                                            ' so the equality check below is case-insensitive and
                                            ' ignores surrounding spaces.
                                            HomeServer = UCase(Trim(.GetString(1)))
                                        End If
                                        .Close()
                                    End With

                                    ' The comparison yields a SqlBoolean, so a NULL
                                    ' SIDOrganizzazione makes the condition not true and ends at
                                    ' -5, as does an unknown SID or GUID_NULLO.
                                    If SIDTrovato = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then
                                        ' An organization with a blank HomeServer can be edited
                                        ' from any server; otherwise the names must match, else
                                        ' -6.
                                        If HomeServer = c Or Trim(HomeServer) = "" Then
                                            ' Comparisons with a NULL SqlGuid are not true, so a
                                            ' NULL type SID skips both the insert and the update
                                            ' branches and ends at -7.
                                            If SIDTipoPianoOperativo1 = GUID_NULLO Then
                                                '' Devo creare un nuovo tipo.
                                                SIDTipoPianoOperativo1 = System.Guid.NewGuid

                                                ' The key is generated here just before the insert.
                                                ' Because the parameter is ByVal, the new value is
                                                ' not returned to the caller.
                                                S = "insert into TipiPianoOperativo1"
                                                S = S & "   (SIDOrganizzazione, SIDTipoPianoOperativo1, DescrizioneTipoPianoOperativo1,"
                                                S = S & "   SwDisabled, SwConsentiAperturaAllUsers, NoteTipoPianoOperativo1, SIDOperatoreModifica, DataModifica)"
                                                S = S & " values ('" & SIDOrganizzazione.ToString & "',"
                                                S = S & " '" & SIDTipoPianoOperativo1.ToString & "',"
                                                S = S & " @DescrizioneTipoPianoOperativo1,"
                                                ' ToSqlByte turns true and false into 1 and 0 for
                                                ' the numeric literal in the statement text.
                                                S = S & SwDisabled.ToSqlByte.ToString & ","
                                                S = S & SwConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                S = S & " @NoteTipoPianoOperativo1,"
                                                ' The operator SID and timestamp are written as SQL
                                                ' literals built by the helper functions, both taken
                                                ' from the values captured at the start.
                                                S = S & BinaryToSQLString(Buffer) & ","
                                                S = S & TimeToSQLString(dataCorrente) & ")"

                                                cmd = New SqlCommand(S, sConn)
                                                cmd.Transaction = Trans
                                                ' Description and notes are bound as parameters, so
                                                ' quotes and other characters in free text do not
                                                ' alter the statement.
                                                cmd.Parameters.AddWithValue("@DescrizioneTipoPianoOperativo1", DescrizioneTipoPianoOperativo1.ToString)
                                                cmd.Parameters.AddWithValue("@NoteTipoPianoOperativo1", NoteTipoPianoOperativo1.ToString)
                                                Try
                                                    cmd.ExecuteNonQuery()
                                                Catch Ex As Exception
                                                    swErrore = True
                                                    StringaErrore = Ex.Message & " (" & Procedura.ToString & " - 0006)"
                                                    Pipe.Send(StringaErrore.ToString)
                                                End Try

                                                If swErrore = False Then
                                                    ' The commit happens only after the insert
                                                    ' succeeded; Ritorno 1 tells the caller a new type
                                                    ' was created.
                                                    Trans.Commit()
                                                    Ritorno = 1
                                                Else
                                                    Trans.Rollback()
                                                    Ritorno = -1
                                                End If

                                            ElseIf SIDTipoPianoOperativo1 <> GUID_SISTEMA Then
                                                '' Devo modificare un tipo normale.
                                                SIDTrovato = GUID_NULLO

                                                ' The lookup filters on both the organization and
                                                ' the type, so a type that belongs to another
                                                ' organization is not found and leads to -8.
                                                S = "select SIDOrganizzazione"
                                                S = S & " from TipiPianoOperativo1"
                                                S = S & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                S = S & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"

                                                cmd = New SqlCommand(S, sConn)
                                                cmd.Transaction = Trans
                                                Try
                                                    Sel = cmd.ExecuteReader()
                                                Catch Ex As Exception
                                                    swErrore = True
                                                    StringaErrore = Ex.Message & " (" & Procedura.ToString & " - 0007)"
                                                    Pipe.Send(StringaErrore.ToString)
                                                End Try

                                                If swErrore = False Then
                                                    With Sel
                                                        If .HasRows Then
                                                            .Read()
                                                            SIDTrovato = .GetGuid(0)
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' SIDTrovato stays GUID_NULLO when no row matched,
                                                    ' which sends the update to the -8 branch.
                                                    If SIDTrovato = SIDOrganizzazione Then
                                                        S = "update TipiPianoOperativo1"
                                                        S = S & " set DescrizioneTipoPianoOperativo1 = @DescrizioneTipoPianoOperativo1,"
                                                        S = S & "   SwDisabled = " & SwDisabled.ToSqlByte.ToString & ","
                                                        S = S & "   SwConsentiAperturaAllUsers = " & SwConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                        S = S & "   NoteTipoPianoOperativo1 = @NoteTipoPianoOperativo1,"
                                                        S = S & "   SIDOperatoreModifica = " & BinaryToSQLString(Buffer) & ","
                                                        S = S & "   DataModifica = " & TimeToSQLString(dataCorrente)
                                                        ' The same two-key filter as the lookup limits the
                                                        ' update to the one verified row.
                                                        S = S & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                        S = S & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"

                                                        cmd = New SqlCommand(S, sConn)
                                                        cmd.Transaction = Trans
                                                        cmd.Parameters.AddWithValue("@DescrizioneTipoPianoOperativo1", DescrizioneTipoPianoOperativo1.ToString)
                                                        cmd.Parameters.AddWithValue("@NoteTipoPianoOperativo1", NoteTipoPianoOperativo1.ToString)
                                                        Try
                                                            cmd.ExecuteNonQuery()
                                                        Catch Ex As Exception
                                                            swErrore = True
                                                            StringaErrore = Ex.Message & " (" & Procedura.ToString & " - 0008)"
                                                            Pipe.Send(StringaErrore.ToString)
                                                        End Try

                                                        If swErrore = False Then
                                                            ' Ritorno 2 marks a successful update; a failed
                                                            ' update rolls back with -1, so no partial change
                                                            ' remains.
                                                            Trans.Commit()
                                                            Ritorno = 2
                                                        Else
                                                            Trans.Rollback()
                                                            Ritorno = -1
                                                        End If
                                                    Else
                                                        Trans.Rollback()
                                                        ' -8: the type does not exist under this
                                                        ' organization.
                                                        Ritorno = -8
                                                    End If
                                                Else
                                                    Trans.Rollback()
                                                    ' -1: the lookup query itself failed.
                                                    Ritorno = -1
                                                End If
                                            Else
                                                '' Qui ci posso entrare solo se voglio cambiare un tipo di default
                                                '' che al momento NON viene mai cambiato dalle GUI.
                                                Trans.Rollback()
                                                ' -7: the GUID_SISTEMA type, or a NULL type SID, is
                                                ' never modified here.
                                                Ritorno = -7
                                            End If
                                        Else
                                            '' L'utente ha aperto e modificato un'organizzazione non accessibile.
                                            '' Questo significa una manipolazione dei dati sicuramente alterata su client.
                                            Trans.Rollback()
                                            ' -6: the organization belongs to a different home
                                            ' server than the one running this code.
                                            Ritorno = -6
                                        End If
                                    Else
                                        '' Non sei abilitato a modificare il tipo su questa organizzazione.
                                        Trans.Rollback()
                                        ' -5: the organization was not found, or its SID is NULL
                                        ' or GUID_NULLO.
                                        Ritorno = -5
                                    End If
                                Else
                                    Trans.Rollback()
                                    ' -1: the organization query failed.
                                    Ritorno = -1
                                End If
                            Else
                                Trans.Rollback()
                                ' -4: the database is flagged as being updated, or Configurazione
                                ' has no row.
                                Ritorno = -4
                            End If
                        Else
                            '' Qualcosa e' andato storto con la "InAggiornamento".
                            Trans.Rollback()
                            ' -1: reading InAggiornamento failed.
                            Ritorno = -1
                        End If
                    Else
                        Trans.Rollback()
                        ' -3: the LX001 output did not match the expected year code.
                        Ritorno = -3
                    End If
                Else
                    Trans.Rollback()
                    ' -1: executing LX001 failed.
                    Ritorno = -1
                End If
            Else
                Trans.Rollback()
                ' -1: building the LX001 command failed.
                Ritorno = -1
            End If
        Else
            Trans.Rollback()
            ' -1: the initial server/SID query failed.
            Ritorno = -1
        End If
        ' Every path handled above has already ended the transaction before the connection is
        ' released here.
        sConn.Dispose()
    End Sub

End Class
