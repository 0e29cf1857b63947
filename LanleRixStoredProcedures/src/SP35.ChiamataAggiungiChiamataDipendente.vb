' Runs two stored procedures that attach a dependent call to a main call, each identified by a
' type SID, a reference year and a number. One method runs its procedure asynchronously with a
' time limit; the other uses a plain blocking call. Both follow the same path: take the procedure
' name from Schema_internal, open a connection, confirm through Sysobjects that the procedure
' exists under dbo, bind two output and eleven input parameters, execute, then turn @Ritorno and
' @StringaErrore into the outcome. Neither method returns a value. Each call resets
' ErroreFunzione_internal and NumeroErrore_internal and assigns StringaErrore_internal, so callers
' read those fields right after the call.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " 3.5.0 SP "

    Friend Sub SPChiamataAggiungiChiamataDipendente350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                           ByVal SIDOrganizzazione As System.Guid, _
                                                           ByVal ChiamataPrincipaleSIDTipoChiamata As SqlTypes.SqlGuid, _
                                                           ByVal ChiamataPrincipaleAnnoRiferimento As Short, _
                                                           ByVal ChiamataPrincipaleNumeroChiamata As Integer, _
                                                           ByVal ChiamataDipendenteSIDTipoChiamata As SqlTypes.SqlGuid, _
                                                           ByVal ChiamataDipendenteAnnoRiferimento As Short, _
                                                           ByVal ChiamataDipendenteNumeroChiamata As Integer, _
                                                           ByVal ChiamataDipendenteSIDSospensione As System.Guid, _
                                                           ByVal TestoWorkinfo As String, _
                                                           ByVal SwPublic As Boolean)

        Dim cmd1 As SqlCommand
        Dim Connessione As SqlConnection

        ' Starts False and is set only when Open throws; the Else at the end turns it into the
        ' error flag.
        Dim ErroreConnessione As Boolean
        Dim IAsyncResult As System.IAsyncResult
        Dim ProceduraSP As SP

        ' The helper is built with ConnectionTimeOut_internal, and this method uses it only to
        ' wait for the asynchronous call and to cancel it on timeout.
        ProceduraSP = New SP(ConnectionTimeOut_internal)

        ' The name is looked up once by its CodiceOggetto35 key, so the existence check and the
        ' command built later always refer to the same procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAggiungiChiamataDipendente).NomeOggetto

        ' StringaErrore_internal is not cleared here because every path below assigns it, either
        ' with an exception message, the empty string or a resource text.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' BeginExecuteNonQuery later runs on this connection, and in .NET Framework SqlClient that
        ' call fails unless the connection string enables asynchronous processing, so any change
        ' to this string must keep that setting.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = Errore.Message
        End Try

        If Not ErroreConnessione Then

            ' The check looks up the name as an object in the dbo schema. QUOTENAME brackets it so
            ' it is read as one identifier, and the name travels as a parameter rather than inside
            ' the SQL text.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

            cmd1 = New SqlCommand(StringaSQL_internal, Connessione)
            ' 128 is the sysname length; QUOTENAME returns NULL for longer input, which makes the
            ' check find no row.
            cmd1.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                ' The reader goes into the shared TabellaSQL_internal field and must be closed
                ' before the procedure runs on the same connection, which refuses a second command
                ' while a reader is open unless the connection string enables MARS.
                TabellaSQL_internal = cmd1.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any row means the procedure exists. An empty result sets the flag with the
                    ' Procedura_non_disponibile_per_questa_versione text and skips the call
                    ' entirely.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    ' cmd1 is replaced by a command whose text is just the procedure name, which
                    ' works because CommandType is StoredProcedure.
                    cmd1 = New SqlCommand(NomeComando_internal, Connessione)
                    cmd1.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' The two output parameters carry the procedure's result code and message back
                    ' after execution. SqlClient binds stored procedure parameters by name, so the
                    ' order of the Add calls need not follow the procedure's declaration.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    With ParametroSQL_internal
                        .Value = 0
                        .Direction = ParameterDirection.Output
                    End With

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    With ParametroSQL_internal
                        ' An output NVarChar needs an explicit Size or SqlClient rejects it. 4000
                        ' is the largest non-max NVarChar size, so longer text from the procedure
                        ' would come back cut.
                        .Size = 4000
                        .Value = ""
                        .Direction = ParameterDirection.Output
                    End With

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@ChiamataPrincipaleSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The two type SIDs arrive as SqlGuid, so SqlGuid.Null can be passed to send
                    ' NULL; the organisation and suspension SIDs are plain Guid and always carry a
                    ' value.
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleSIDTipoChiamata

                    NomeParametroSQL_internal = "@ChiamataPrincipaleAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Short maps to SmallInt and Integer to Int, so any value these arguments can
                    ' hold fits its SQL type without conversion errors.
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleAnnoRiferimento

                    NomeParametroSQL_internal = "@ChiamataPrincipaleNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleNumeroChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDTipoChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteAnnoRiferimento

                    NomeParametroSQL_internal = "@ChiamataDipendenteNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteNumeroChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDSospensione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDSospensione

                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No Size is set here, so SqlClient infers the length from the string passed
                    ' in.
                    cmd1.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' BeginExecuteNonQuery returns at once. A failure to start the call is
                        ' reported as 1001 with the exception's message.
                        IAsyncResult = cmd1.BeginExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' True leads to EndExecuteNonQuery and False to cancellation.
                        ' AsyncQueryTimeOut_internal must fit in Short (up to 32767) or CShort
                        ' throws before the wait starts.
                        If ProceduraSP.AttendiRitardoQueryAsincrona(IAsyncResult, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
                            Try
                                ' Errors raised by the procedure while running surface here and
                                ' are reported as 1001, the same as a failure to start.
                                cmd1.EndExecuteNonQuery(IAsyncResult)
                            Catch Errore As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Errore.Message
                            End Try
                            If Not ErroreFunzione_internal Then
                                Try
                                    ' CInt throws when @Ritorno came back as DBNull, so a
                                    ' procedure that never set it yields -1.
                                    NumeroErrore_internal = CInt(cmd1.Parameters("@Ritorno").Value)
                                Catch Errore As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Errore.Message
                                End Try
                                Try
                                    ' This block assigns StringaErrore_internal on every path, so
                                    ' it replaces any text set just above; CStr on DBNull throws,
                                    ' which gives the empty string.
                                    StringaErrore_internal = CStr(cmd1.Parameters("@StringaErrore").Value)
                                Catch Errore As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' Only a positive code counts as success. For example, 1 clears
                                ' the flag and keeps the procedure's text. 0 or -5 sets the flag,
                                ' and -5 also gets its text from StringaDescrizioneErrore35. -1
                                ' and -2 keep whatever @StringaErrore returned.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                    End If
                                End If
                            End If
                        Else
                            ' AnnullaQueryAsincrona receives both the command and the pending
                            ' IAsyncResult. The message that follows comes from a resource, not
                            ' from the server.
                            ProceduraSP.AnnullaQueryAsincrona(cmd1, IAsyncResult)
                            ErroreFunzione_internal = True
                            ' -1002 marks a wait that ran past AsyncQueryTimeOut_internal.
                            ' The call is cancelled on this path, and no output
                            ' parameter is read.
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If

                End If

            End If

            ' Reached after every handled outcome of the check and the call, including a timeout;
            ' the outputs have already been copied into the fields by then.
            Connessione.Close()
        Else
            ' A failed open arrives here with NumeroErrore_internal at 0 and the Open exception's
            ' message in StringaErrore_internal.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Runs the procedure stored under SPChiamataAggiungiChiamataMiaDipendente with the same eleven
    ''' inputs, but with a blocking ExecuteNonQuery. This class applies no time limit of its own and
    ''' never produces -1002; the command's default CommandTimeout applies. Outcomes are left in the
    ''' same three fields.
    ''' </summary>
    Friend Sub SPChiamataAggiungiChiamataMiaDipendente350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                          ByVal SIDOrganizzazione As System.Guid, _
                                                          ByVal ChiamataPrincipaleSIDTipoChiamata As SqlTypes.SqlGuid, _
                                                          ByVal ChiamataPrincipaleAnnoRiferimento As Short, _
                                                          ByVal ChiamataPrincipaleNumeroChiamata As Integer, _
                                                          ByVal ChiamataDipendenteSIDTipoChiamata As SqlTypes.SqlGuid, _
                                                          ByVal ChiamataDipendenteAnnoRiferimento As Short, _
                                                          ByVal ChiamataDipendenteNumeroChiamata As Integer, _
                                                          ByVal ChiamataDipendenteSIDSospensione As System.Guid, _
                                                          ByVal TestoWorkinfo As String, _
                                                          ByVal SwPublic As Boolean)

        Dim cmd1 As SqlCommand
        Dim Connessione As SqlConnection

        Dim ErroreConnessione As Boolean

        ' This method has its own CodiceOggetto35 key, so the existence check and the call below
        ' target a different procedure from the asynchronous method.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAggiungiChiamataMiaDipendente).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The plain StringaConnessione builder is enough here because no Begin/End call runs on
        ' this connection.
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = Errore.Message
        End Try

        If Not ErroreConnessione Then

            ' The existence check is the same as in the asynchronous method; a missing procedure
            ' stops the method before any parameter is bound.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

            cmd1 = New SqlCommand(StringaSQL_internal, Connessione)
            cmd1.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                TabellaSQL_internal = cmd1.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure call that reuses
                    ' it below.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    cmd1 = New SqlCommand(NomeComando_internal, Connessione)
                    cmd1.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' The output parameters are bound as in the asynchronous method, and their
                    ' values are read back the same way after execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    With ParametroSQL_internal
                        .Value = 0
                        .Direction = ParameterDirection.Output
                    End With

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    With ParametroSQL_internal
                        .Size = 4000
                        .Value = ""
                        .Direction = ParameterDirection.Output
                    End With

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@ChiamataPrincipaleSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleSIDTipoChiamata

                    NomeParametroSQL_internal = "@ChiamataPrincipaleAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleAnnoRiferimento

                    NomeParametroSQL_internal = "@ChiamataPrincipaleNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleNumeroChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDTipoChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteAnnoRiferimento

                    NomeParametroSQL_internal = "@ChiamataDipendenteNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteNumeroChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDSospensione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDSospensione

                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = cmd1.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd1.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' ExecuteNonQuery blocks until the procedure ends. Any exception,
                        ' including a command timeout, is reported as 1001.
                        cmd1.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            NumeroErrore_internal = CInt(cmd1.Parameters("@Ritorno").Value)
                        Catch Errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Errore.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(cmd1.Parameters("@StringaErrore").Value)
                        Catch Errore As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' The success rule is the same as in the asynchronous method, but here the
                        ' flag is decided apart from the message lookup below.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' This lookup sits outside the failure branch, so a positive code such as
                        ' 1 also gets its text from StringaDescrizioneErrore35. Only -1 and -2
                        ' keep the text read from @StringaErrore.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If

                End If

            End If

            ' Reached once the check and any procedure call have finished, with the outputs
            ' already copied into the fields.
            Connessione.Close()
        Else
            ' As in the asynchronous method, a failed open leaves NumeroErrore_internal at 0 and
            ' the exception's message in StringaErrore_internal.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

End Class
