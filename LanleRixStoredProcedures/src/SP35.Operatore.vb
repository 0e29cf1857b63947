' Runs three stored procedures against SQL Server. The procedure name comes from
' Schema_internal.OggettoDataBase, looked up by a CodiceOggetto35 code. Each method follows the
' same steps: open a connection, confirm through sysobjects that the procedure exists, bind the
' output parameters @Ritorno and @StringaErrore plus the inputs, execute, then turn the return
' code into a success flag and a message. Results are not returned. They are left in the class
' fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so the caller
' reads them after the call, and overlapping calls on one object overwrite each other's results.
' The operator create-or-modify call runs asynchronously and waits for the result, and is
' cancelled when the wait reports a timeout.
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP35

    ''' <summary>
    ''' Runs the procedure registered under SPGruppoSupportoElimina synchronously with a
    ''' rights-check flag and four GUID keys, and reports the outcome only through the shared result
    ''' fields.
    ''' </summary>
    Friend Sub SPGruppoSupportoElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid)
        ' The resolved name is used three times: in the existence check, as the command text, and
        ' as the key for the error-description lookup at the end, so it must be set before
        ' anything else.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPGruppoSupportoElimina).NomeOggetto

        ' The flag and the code are reset so a previous call's result cannot leak into this one;
        ' the message field is not reset here because every path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim SwErroreConnessione As Boolean

        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open is caught rather than thrown, and its message is kept; control then falls
        ' to the final Else, which sets the error flag while the code stays 0.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not SwErroreConnessione Then
            ' object_id resolves the bracketed name, so the query returns a row only when the
            ' procedure exists in the database this connection points at.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The name is passed as a parameter value, not spliced into the SQL text; a command
            ' name of X is sent as [dbo].[X].
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' The reader stays open on the connection until it is closed below, and a
                ' SqlConnection without multiple active result sets cannot run the
                ' stored-procedure command while it is open.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' No row means the procedure is missing; the error flag is set with the
                    ' resource message, and NumeroErrore_internal stays 0 because nothing was
                    ' executed.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' The Comando variable is reused for the procedure call on the same, already
                    ' open connection.
                    Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' @Ritorno is the procedure's result code; it is the only value the method
                    ' uses to decide success.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Variable-length output parameters need an explicit Size for SqlClient to
                    ' return their value; 4000 is the largest non-max NVarChar length.
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' The input parameters are added by type and then given their values through a
                    ' lookup by name in the collection, which reaches the same parameter object
                    ' just returned by Add.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    Try
                        ' Any exception from the call, including errors raised by the procedure,
                        ' sets code 1001 with the exception text, and the output parameters are
                        ' not read.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' An output that comes back as DBNull makes CInt throw, which gives
                            ' code -1; for example, a procedure that never assigns @Ritorno ends
                            ' here as -1.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' Both branches assign the message, so the exception text stored just
                            ' above for a failed @Ritorno read is always replaced, either by the
                            ' procedure's text or by an empty string.
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only positive codes count as success; 0 and every negative code are
                        ' errors, so a procedure returning 1 succeeds and one returning 0 fails.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Not binds tighter than And, so the test reads as code <> -1 and code <>
                        ' -2. For any other code, for example 5 or 1001, the procedure's own text
                        ' is replaced by the description looked up from the command name and the
                        ' code cast to CodiciErrore35. Only -1 and -2 keep the text returned in
                        ' @StringaErrore.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' Reached after every outcome once the connection has opened: a missing procedure, a
            ' failed execution, or a completed call.
            Connessione.Close()
        Else
            ' Connection failure is reported with the message from Open and code 0.
            ErroreFunzione_internal = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the procedure registered under SPOperatoreCreaOModifica with the group keys and the
    ''' operator's login, description, disabled flag, e-mail and phone. It starts the command
    ''' asynchronously and waits through the Ritardo helper before collecting the result.
    ''' </summary>
    Friend Sub SPOperatoreCreaOModifica350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal LoginOperatore As String, ByVal DescrizioneOperatore As String, ByVal SwDisabled As Boolean, ByVal EMailOperatore As String, ByVal TelefonoOperatore As String)
        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim SwErroreConnessione As Boolean
        Dim AsyncResult1 As System.IAsyncResult
        ' The helper receives ConnectionTimeOut_internal and is used twice below, once to wait on
        ' the pending call and once to cancel it.
        Dim Ritardo As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOperatoreCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string comes from StringaConnessioneAsincrona rather than the builder
        ' used by the synchronous methods; under .NET Framework SqlClient, the Begin call below
        ' needs a connection string that allows asynchronous processing.
        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            SwErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not SwErroreConnessione Then
            ' The same existence check as in the synchronous methods; it runs as a normal blocking
            ' reader before the asynchronous call starts.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                ' The reader is closed in both branches, which frees the connection for the
                ' procedure command.
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' The two output parameters are declared the same way as in the synchronous
                    ' methods, so the result-code handling after completion is identical.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    ' No Size is set on these VarChar inputs, so SqlClient takes the length from
                    ' each value. A string argument that is Nothing leaves Value as Nothing, and
                    ' SqlClient treats that as a parameter not supplied, not as NULL.
                    NomeParametroSQL_internal = "@LoginOperatore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = LoginOperatore

                    NomeParametroSQL_internal = "@DescrizioneOperatore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneOperatore

                    ' SwDisabled is sent as Bit, so True and False arrive as 1 and 0.
                    NomeParametroSQL_internal = "@SwDisabled"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                    NomeParametroSQL_internal = "@EMailOperatore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = EMailOperatore

                    NomeParametroSQL_internal = "@TelefonoOperatore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TelefonoOperatore

                    Try
                        ' A failure to start the command is handled like an execution failure,
                        ' code 1001, and the wait is skipped.
                        AsyncResult1 = Comando.BeginExecuteNonQuery
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' When this returns False the call is treated as timed out.
                        ' The call is cancelled, the output parameters are not
                        ' read, and the code becomes -1002.
                        If Ritardo.AttendiRitardoQueryAsincrona(AsyncResult1, 2, 10) Then
                            ' EndExecuteNonQuery completes the call and rethrows any error the
                            ' server returned, so procedure errors become 1001 here instead of at
                            ' the Begin call.
                            Try
                                Comando.EndExecuteNonQuery(AsyncResult1)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                Try
                                    ' The output parameters only hold their values after
                                    ' EndExecuteNonQuery has returned, which is why they are read
                                    ' only on this branch.
                                    NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try
                                Try
                                    StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' The same rule as the synchronous methods: positive codes
                                ' succeed, zero or negative codes fail.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                End If

                                ' The description lookup runs only on the completed path, so the
                                ' timeout message set in the other branch is never replaced.
                                If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If
                        Else
                            Ritardo.AnnullaQueryAsincrona(Comando, AsyncResult1)
                            ErroreFunzione_internal = True
                            ' -1002 is distinct from the 1001 used for execution exceptions, so a
                            ' timeout can be told apart from a server error by the code alone.
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If

            ' The connection is closed after the branch for a timeout as well; cancellation goes
            ' through the helper before this point.
            Connessione.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the procedure registered under SPOperatoreElimina synchronously. It takes the same four
    ''' GUID keys and rights-check flag as the group method, plus an operator identifier passed as a
    ''' byte array.
    ''' </summary>
    Friend Sub SPOperatoreElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDOperatoreNT As Byte())
        ' The name must be resolved before the existence check, because both the check and the
        ' final description lookup use NomeComando_internal.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOperatoreElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim SwErroreConnessione As Boolean

        ' This uses the synchronous connection string, because the method runs the command with a
        ' blocking ExecuteNonQuery.
        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            SwErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        ' Everything from here to the Close runs only on an open connection; a failed Open skips
        ' straight to the final Else.
        If Not SwErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' An exception from the existence query leaves the reader unassigned, and the flag
                ' set here skips the block that would use it.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' A missing procedure gives the resource message with code 0, the same as
                        ' in the other two methods.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' The command is created for the resolved name and typed as StoredProcedure,
                    ' so the name is sent as a procedure call rather than as SQL text.
                    Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' @Ritorno starts at 0 but is an output, so the value read after execution is
                    ' whatever the procedure assigned, or DBNull if it assigned nothing.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    ' The byte array is bound as Image, the legacy binary type, so the server
                    ' receives its bytes unchanged. A Nothing array is treated as a parameter not
                    ' supplied.
                    NomeParametroSQL_internal = "@SIDOperatoreNT"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Image
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOperatoreNT

                    Try
                        ' Runs on the calling thread with no wait helper. Any limit comes only
                        ' from the command's own timeout.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' A DBNull or non-numeric return value makes this conversion throw,
                            ' which gives code -1.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' The procedure's text is kept only when the code is -1 or -2; the
                            ' lookup below overwrites it otherwise.
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' An operator-removal call that returns 0 is therefore reported as an
                        ' error, like any non-positive code.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For example, code 3 is replaced by the description that
                        ' StringaDescrizioneErrore35 gives for this command and code, while -2
                        ' keeps the procedure's own @StringaErrore text.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' Closing here covers every path after a successful Open, including a missing
            ' procedure and a failed execution.
            Connessione.Close()
        Else
            ' The message is the one captured from the failed Open, and NumeroErrore_internal
            ' stays at 0.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class
