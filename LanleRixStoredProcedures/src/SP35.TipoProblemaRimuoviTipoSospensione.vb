' Runs four stored procedures through SqlClient and reports each outcome through shared fields of
' SP35 instead of return values. Each method takes an organization GUID, one to three problem-type
' GUIDs, and either a suspension GUID or three solution GUIDs. Each method follows the same steps
' in order. It resolves the procedure name from Schema_internal, opens its own connection, and
' confirms in Sysobjects that a dbo object with that name exists. It then executes the procedure
' with an Int return code and an NVarChar message as output parameters. Callers read
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal after a call, and the
' next call resets or overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " Variabili "

    'Schema

    'Controllo di errore nella funzione

    'Codice di errore

    'Stringa di errore

    'Variabili SQL

    'Variabili comuni

#End Region

#Region " Codice "

#Region " TipoProblema1RimuoviTipoSospensioneAutorizzato "

    Friend Sub SPTipoProblema1RimuoviTipoSospensioneAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                                      ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Global.System.Guid, ByVal TipoProblema1 As Global.System.Guid, ByVal Sospensione As Global.System.Guid)

        ' The name looked up by schema code is used three times: in the existence check, as the
        ' command text, and as the key for the error description at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviTipoSospensioneAutorizzato).NomeOggetto

        ' The flag and code are reset first, so leftovers from a previous call cannot leak into
        ' this one. StringaErrore_internal is not reset here, but every path below assigns it at
        ' least once.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' A new connection is built per call from the server and database names and is closed only
        ' inside the branch where Open succeeded.
        Dim MyConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim MyComando As SqlCommand
        Dim ErroreConnessione As Boolean
        ' A failed Open is not rethrown. Its message is kept, and ErroreConnessione sends control
        ' to the Else branch at the bottom, which raises only the flag and leaves the code at 0.
        Try
            MyConnessione.Open()
        Catch errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = errore.Message
        End Try

        If Not ErroreConnessione Then
            ' object_id returns NULL for a name that does not resolve, so this query yields no
            ' rows when the procedure does not exist in the dbo schema of this database.
            StringaSQL_internal = "Select * from Sysobjects"
            ' The name travels as a parameter and is wrapped in brackets inside SQL. For example,
            ' a name X becomes N'[dbo].[X]' before object_id resolves it.
            StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"

            MyComando = New SqlCommand(StringaSQL_internal, MyConnessione)
            ' A length of 128 matches the sysname length that SQL Server uses for object names.
            MyComando.Parameters.Add("@NomeOggetto", Global.System.Data.SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                ' The reader is stored in the shared TabellaSQL_internal field, but only HasRows
                ' is used; no column is read.
                TabellaSQL_internal = MyComando.ExecuteReader
            Catch errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = errore.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' A single matching row clears the flag and message. No rows sets the flag and
                    ' the localized resource text, and the procedure is never executed.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because without multiple active result sets a SqlConnection
                    ' allows only one open reader.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' The lookup command is replaced. StoredProcedure makes SqlClient treat the
                    ' text as a procedure name rather than a SQL batch.
                    MyComando = New SqlCommand(NomeComando_internal, MyConnessione)
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = errore.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' @Ritorno carries the procedure's result code back. As an Output parameter,
                    ' its value is only available after ExecuteNonQuery returns.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.Int
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size. 4000 is the
                    ' largest non-max nvarchar length, so a longer message from the procedure
                    ' arrives truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' The inputs follow. The Boolean goes as Bit (0 or 1) and each GUID as
                    ' UniqueIdentifier. SqlClient matches them to the procedure's parameters by
                    ' name, so these names must equal the declared ones.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                    NomeParametroSQL_internal = "@SIDSospensione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = Sospensione

                    Try
                        ' Any exception raised by the procedure call, such as a SQL error, a
                        ' timeout or a missing permission, gives code 1001 with the exception
                        ' text. The output parameters are then not read.
                        MyComando.ExecuteNonQuery()
                    Catch errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' The conversion fails if @Ritorno comes back as DBNull, and the code
                            ' then becomes -1. The exception message stored in that case does not
                            ' survive, because the next block always assigns
                            ' StringaErrore_internal.
                            NumeroErrore_internal = CType(MyComando.Parameters("@Ritorno").Value, Integer)
                        Catch errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = errore.Message
                        End Try
                        Try
                            ' The procedure's message is read whatever the code is, and an
                            ' unconvertible value leaves an empty string. The text is kept only
                            ' for codes -1 and -2, as the last step shows.
                            StringaErrore_internal = CType(MyComando.Parameters("@StringaErrore").Value, String)
                        Catch errore As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only a strictly positive code counts as success. For example, @Ritorno 1
                        ' clears the flag, while 0, -1 or -2 raise it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For every code other than -1 and -2, the procedure's text is replaced by
                        ' a description looked up by procedure name and by the code cast to
                        ' CodiciErrore35. This holds for success codes too. For example, code 3
                        ' gets the description for 3, while code -2 keeps @StringaErrore as
                        ' returned.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The handled error paths of the lookup and the execution all fall through to this
            ' line, so the connection they opened is closed here.
            MyConnessione.Close()
        Else
            ' Open failed, so nothing was queried or executed. Only the flag is raised, and the
            ' message is already the Open exception text.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

#Region " TipoProblema2RimuoviTipoSospensioneAutorizzato "

    Friend Sub SPTipoProblema2RimuoviTipoSospensioneAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                                      ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Global.System.Guid, ByVal TipoProblema1 As Global.System.Guid, ByVal TipoProblema2 As Global.System.Guid, ByVal Sospensione As Global.System.Guid)

        ' NomeComando_internal keeps this name after the call returns, which lets the caller tell
        ' which procedure the reported error belongs to.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviTipoSospensioneAutorizzato).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim MyConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim MyComando As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            MyConnessione.Open()
        Catch errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = errore.Message
        End Try

        ' Each later step is gated on ErroreFunzione_internal, so the first failure skips
        ' everything after it and its message is the one the caller sees.
        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"

            MyComando = New SqlCommand(StringaSQL_internal, MyConnessione)
            MyComando.Parameters.Add("@NomeOggetto", Global.System.Data.SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                TabellaSQL_internal = MyComando.ExecuteReader
            Catch errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = errore.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' For example, if the procedure is absent from the database, the flag is True,
                    ' the code stays 0 and the message is the resource text.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed on both outcomes, because the procedure command below reuses the same
                    ' connection.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    MyComando = New SqlCommand(NomeComando_internal, MyConnessione)
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = errore.Message
                End Try

                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.Int
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The output message needs the same explicit Size as in the one-level method,
                    ' so the same 4000-character limit applies to its text.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                    ' The extra level adds only this parameter; the suspension GUID still comes
                    ' last.
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                    NomeParametroSQL_internal = "@SIDSospensione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = Sospensione

                    Try
                        MyComando.ExecuteNonQuery()
                    Catch errore As Exception
                        ErroreFunzione_internal = True
                        ' For example, a command timeout leaves the flag True, the code 1001 and
                        ' the exception text. The description lookup below is skipped because the
                        ' whole result block is gated on the flag.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            NumeroErrore_internal = CType(MyComando.Parameters("@Ritorno").Value, Integer)
                        Catch errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = errore.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(MyComando.Parameters("@StringaErrore").Value, String)
                        Catch errore As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' For example, @Ritorno 5 gives flag False plus the description for 5, and
                        ' @Ritorno -2 gives flag True plus the procedure's own text.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Code -1 reaches this test either from the procedure itself or from the
                        ' failed conversion above. In both cases the text read from
                        ' @StringaErrore, or an empty string, is what remains.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            MyConnessione.Close()
        Else
            ' This branch reports a connection failure with code 0, which distinguishes it from an
            ' execution failure (1001) and from a procedure result.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

#Region " TipoProblema3RimuoviTipoSospensioneAutorizzato "

    ''' <summary>
    ''' Three-level variant. Besides server and database, it sends eight parameters: the two outputs
    ''' and six inputs, ending with the three problem-type GUIDs followed by the suspension GUID.
    ''' </summary>
    Friend Sub SPTipoProblema3RimuoviTipoSospensioneAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                                      ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Global.System.Guid, ByVal TipoProblema1 As Global.System.Guid, ByVal TipoProblema2 As Global.System.Guid, ByVal TipoProblema3 As Global.System.Guid, ByVal Sospensione As Global.System.Guid)

        ' The schema code selects the three-level procedure. The existence check below makes the
        ' method report unavailability instead of failing if that procedure has not been created
        ' in the database.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviTipoSospensioneAutorizzato).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim MyConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim MyComando As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            MyConnessione.Open()
        Catch errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = errore.Message
        End Try

        ' Everything from the catalog query to the procedure call shares this one open connection.
        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"

            MyComando = New SqlCommand(StringaSQL_internal, MyConnessione)
            MyComando.Parameters.Add("@NomeOggetto", Global.System.Data.SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                TabellaSQL_internal = MyComando.ExecuteReader
            Catch errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = errore.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only whether rows exist matters; the number of rows and their content are
                    ' ignored.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Without this Close, ExecuteNonQuery on the same connection would fail while
                    ' the reader is still open.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' Wrapped in Try like the other steps. On failure, the flag blocks the
                    ' parameter setup and the execution.
                    MyComando = New SqlCommand(NomeComando_internal, MyConnessione)
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = errore.Message
                End Try

                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.Int
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Same 4000-character limit on the returned message as in the other methods.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                    ' This third problem-type GUID is the only parameter not present in the
                    ' two-level variant.
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = TipoProblema3

                    NomeParametroSQL_internal = "@SIDSospensione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = Sospensione

                    Try
                        ' Failure gives code 1001 and the SqlClient exception text, which is not
                        ' translated through the description lookup.
                        MyComando.ExecuteNonQuery()
                    Catch errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' Read only after a successful execution. A missing or NULL return
                            ' value turns into -1 rather than an exception escaping the method.
                            NumeroErrore_internal = CType(MyComando.Parameters("@Ritorno").Value, Integer)
                        Catch errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = errore.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(MyComando.Parameters("@StringaErrore").Value, String)
                        Catch errore As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Zero counts as failure. For example, a procedure that leaves @Ritorno at
                        ' 0 yields flag True plus the description looked up for 0.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For example, code 7 gets the described text for 7 in place of whatever
                        ' the procedure returned, whereas -1 and -2 keep the procedure's own text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Reached after success and after any handled failure inside the branch that opened
            ' the connection.
            MyConnessione.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

#Region " TipoProblema1AggiungiTipoSoluzioneAutorizzatoChiusura "

    ''' <summary>
    ''' Sends one problem-type GUID with three solution GUIDs and no suspension GUID, through its
    ''' own schema code. Otherwise it follows the same check, execute and interpret sequence, with
    ''' the same meanings for the flag, the code and the message.
    ''' </summary>
    Friend Sub SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                                      ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Global.System.Guid, ByVal TipoProblema1 As Global.System.Guid, ByVal TipoSoluzione1 As Global.System.Guid, ByVal TipoSoluzione2 As Global.System.Guid, ByVal TipoSoluzione3 As Global.System.Guid)

        ' This schema code selects a different procedure from the three removal variants above, so
        ' the existence check and the error descriptions refer to that name.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoChiusura).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim MyConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim MyComando As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            MyConnessione.Open()
        Catch errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = errore.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"

            MyComando = New SqlCommand(StringaSQL_internal, MyConnessione)
            MyComando.Parameters.Add("@NomeOggetto", Global.System.Data.SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                ' A failure here, such as missing rights on the catalog, sets the flag with the
                ' exception text and keeps the code at 0.
                TabellaSQL_internal = MyComando.ExecuteReader
            Catch errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = errore.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' One row means the procedure exists. With no rows, the resource message is
                    ' reported and the three solution GUIDs are never sent.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here frees the connection for the procedure call that follows.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    MyComando = New SqlCommand(NomeComando_internal, MyConnessione)
                    ' From here on, MyComando refers to the stored procedure call, and the lookup
                    ' command is no longer used.
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = errore.Message
                End Try

                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.Int
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                    ' The three solution GUIDs go as three separate UniqueIdentifier parameters,
                    ' one per position.
                    NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione1

                    NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione2

                    NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    TipoParametroSQL_internal = Global.System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione3

                    Try
                        ' If execution throws, the code becomes 1001 and the caller gets the raw
                        ' exception text.
                        MyComando.ExecuteNonQuery()
                    Catch errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' The cast succeeds only for a value convertible to Integer; any other
                            ' value gives -1.
                            NumeroErrore_internal = CType(MyComando.Parameters("@Ritorno").Value, Integer)
                        Catch errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = errore.Message
                        End Try
                        Try
                            ' An unconvertible message gives an empty string rather than an
                            ' exception.
                            StringaErrore_internal = CType(MyComando.Parameters("@StringaErrore").Value, String)
                        Catch errore As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' For example, @Ritorno 2 counts as success, while 0 or a negative code
                        ' counts as failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' The lookup uses this method's procedure name, so the same numeric code
                        ' can be described differently for each of the four procedures.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection opened at the start is released here on every handled path through
            ' the branch.
            MyConnessione.Close()
        Else
            ' Open failed: the flag is raised, the code stays 0, and the message is the connection
            ' exception text.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

#End Region

End Class
