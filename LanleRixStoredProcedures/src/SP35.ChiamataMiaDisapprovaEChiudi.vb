' Calls two stored procedures for the record identified by SIDOrganizzazione, SIDTipoChiamata,
' AnnoRiferimento and NumeroChiamata: the first both synchronously and asynchronously with a time
' limit, the second synchronously only. Each method takes the procedure name from Schema_internal
' and opens a connection. It then confirms that the procedure exists in sysobjects, binds the
' output parameters @Ritorno and @StringaErrore and then the inputs, and executes. Finally it maps
' the return code onto ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal.
' Nothing is returned, so callers read those fields afterwards. Every call overwrites them and the
' other _internal scratch fields, so one instance cannot run two of these calls at once.
Partial Public Class SP35


    Friend Sub SPChiamataMiaDisapprovaEChiudi350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid, ByVal NoteSoluzione As String)

        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand = Nothing
        Dim ErroreSQL As Boolean

        ' The resolved name is used three times: for the existence check, for the stored procedure
        ' call, and as the key given to StringaDescrizioneErrore35 when the return code is turned
        ' into text.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaDisapprovaEChiudi).NomeOggetto

        'INVIO DEL COMANDO AL MOTORE
        ErroreFunzione_internal = False

        ' Reset before any work so that a failure before execution leaves 0 here and not the code
        ' of an earlier call. StringaErrore_internal is not reset; each path below assigns it.
        NumeroErrore_internal = 0

        ' If Open throws, only ErroreSQL and the message are set here. The Else branch at the end
        ' turns that into ErroreFunzione_internal True and leaves NumeroErrore_internal at 0.
        MyConnection = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreSQL Then

            ' object_id yields NULL for a name the database does not have, so the query returns no
            ' rows. The check below can then report the procedure as unavailable instead of
            ' letting the call fail with a server error.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            MyCommand = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, MyConnection)
            Try
                TabellaSQL_internal = MyCommand.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            'VERIFICA SE RESTITUITO UN RECORD
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' A missing procedure leaves NumeroErrore_internal at 0, the same as a
                        ' failed Open, so the two cases differ only in the text of
                        ' StringaErrore_internal.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs on the same
                    ' connection. SqlClient allows only one open data reader per connection unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    ' MyCommand is replaced here; the existence-check command is not used again
                    ' once its reader is closed.
                    MyCommand = New System.Data.SqlClient.SqlCommand(NomeComando_internal, MyConnection)
                    MyCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    '@Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' @Ritorno and @StringaErrore are Output only; the procedure writes its result
                    ' code and message into them, and they are read back by name after execution.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size, or SqlClient
                    ' rejects the command when it executes. 4000 is the largest NVarChar length
                    ' below MAX, so a longer message from the procedure comes back cut to 4000
                    ' characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' With CommandType.StoredProcedure, SqlClient binds parameters by name, so the
                    ' order in which the inputs are added does not have to follow the procedure's
                    ' declaration.
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    '@AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' AnnoRiferimento is a Short, whose range of -32768 to 32767 is exactly that
                    ' of SmallInt, so this value always fits.
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    '@NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    '@SIDTipoSoluzione1
                    NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                    '@SIDTipoSoluzione2
                    NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione2

                    '@SIDTipoSoluzione3
                    NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione3

                    '@NoteSoluzione
                    NomeParametroSQL_internal = "@NoteSoluzione"
                    ' VarChar rather than NVarChar, so characters outside the code page of the
                    ' target collation can be replaced during conversion.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A NoteSoluzione of Nothing is sent as an empty string.
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = If(NoteSoluzione, "").Trim


                    'ESECUZIONE
                    Try

                        ' Any exception raised here becomes error 1001, and the output parameters
                        ' are then not read. This includes a command timeout, a broken connection,
                        ' or a RAISERROR above severity 10.
                        MyCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 is positive, so a caller has to test ErroreFunzione_internal, not
                        ' the sign of NumeroErrore_internal, to detect failure.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' A NULL @Ritorno arrives as DBNull, on which CInt throws, so it is
                            ' recorded as -1.
                            NumeroErrore_internal = CInt(MyCommand.Parameters("@Ritorno").Value)

                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        Try
                            ' This assignment, or the empty string in the Catch, always replaces
                            ' the exception text stored just above. After a -1 the message is what
                            ' the procedure wrote, or empty when @StringaErrore was NULL.
                            StringaErrore_internal = CStr(MyCommand.Parameters("@StringaErrore").Value)

                        Catch ex As Exception
                            StringaErrore_internal = ""

                        End Try

                        ' Only a strictly positive @Ritorno counts as success: 1 or 7 succeed,
                        ' while 0 and every negative value fail.
                        If NumeroErrore_internal > 0 Then
                            'TUTTO OK
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Any code other than -1 and -2 gets its text from
                        ' StringaDescrizioneErrore35, replacing @StringaErrore, and this runs on
                        ' success too. For example, @Ritorno 3 gives success with the description
                        ' of 3, and -5 gives failure with the description of -5. A value of -2
                        ' fails but keeps the procedure's own message.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If


            ' Each handled error above only sets flags and falls through, so a missing procedure,
            ' a failed execution and a success all reach this Close.
            MyConnection.Close()

        Else
            ' Open failed, so Close is not called and StringaErrore_internal still holds the
            ' exception message from Open.
            ErroreFunzione_internal = True

        End If

    End Sub


    Friend Sub SPChiamataMiaDisapprovaEChiudi350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid, ByVal NoteSoluzione As String)

        Dim Functions As SP
        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand = Nothing
        Dim ErroreSQL As Boolean


        ' Functions is built with ConnectionTimeOut_internal and is used only for the wait and
        ' cancel calls that follow BeginExecuteNonQuery.
        Functions = New SP(ConnectionTimeOut_internal)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaDisapprovaEChiudi).NomeOggetto

        'INVIO DEL COMANDO AL MOTORE
        ErroreFunzione_internal = False

        NumeroErrore_internal = 0

        ' The connection string comes from StringaConnessioneAsincrona rather than
        ' StringaConnessione, and the Begin and End calls below run on this connection.
        MyConnection = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        'TRY
        Try
            MyConnection.Open()

        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message

        End Try

        If Not ErroreSQL Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            MyCommand = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, MyConnection)
            Try
                TabellaSQL_internal = MyCommand.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            'VERIFICA SE RESTITUITO UN RECORD
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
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
                    MyCommand = New System.Data.SqlClient.SqlCommand(NomeComando_internal, MyConnection)
                    MyCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    '@Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    '@AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    '@NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    '@SIDTipoSoluzione1
                    NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                    '@SIDTipoSoluzione2
                    NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione2

                    '@SIDTipoSoluzione3
                    NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione3

                    '@NoteSoluzione
                    NomeParametroSQL_internal = "@NoteSoluzione"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A NoteSoluzione of Nothing is sent as an empty string.
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = If(NoteSoluzione, "").Trim

                    ' ris stays Nothing if BeginExecuteNonQuery throws; the flag set in that Catch
                    ' keeps it from reaching the wait or EndExecuteNonQuery.
                    Dim ris As IAsyncResult = Nothing

                    'ESECUZIONE
                    Try
                        ris = MyCommand.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    If Not ErroreFunzione_internal Then

                        ' AsyncQueryTimeOut_internal is narrowed with CShort outside any Try, so
                        ' it must stay within -32768 to 32767 or OverflowException leaves this
                        ' method. True means the operation finished in time and can be ended;
                        ' False leads to the cancel branch.
                        If Functions.AttendiRitardoQueryAsincrona(ris, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
                            Try
                                ' Errors raised by the server during execution surface at
                                ' EndExecuteNonQuery, so they receive the same 1001 code as a
                                ' failing Begin call.
                                MyCommand.EndExecuteNonQuery(ris)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                Try
                                    NumeroErrore_internal = CInt(MyCommand.Parameters("@Ritorno").Value)

                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message

                                End Try

                                Try
                                    StringaErrore_internal = CStr(MyCommand.Parameters("@StringaErrore").Value)

                                Catch ex As Exception
                                    StringaErrore_internal = ""

                                End Try

                                ' For example, @Ritorno 2 succeeds and keeps the @StringaErrore
                                ' text unchanged. @Ritorno 0 fails and is replaced by the
                                ' description of 0, while -1 and -2 fail and keep their current
                                ' text.
                                If NumeroErrore_internal > 0 Then
                                    'TUTTO OK
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If
                        Else
                            ' AnnullaQueryAsincrona receives both the command and ris. The output
                            ' parameters are not read on this path.
                            Functions.AnnullaQueryAsincrona(MyCommand, ris)
                            ErroreFunzione_internal = True
                            ' -1002 marks the time-limit case. It never reaches
                            ' StringaDescrizioneErrore35, so the message comes from the resources
                            ' instead.
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If
                    End If
                End If
            End If

            ' Reached after success, procedure errors, execution exceptions and timeouts alike,
            ' once Open has succeeded.
            MyConnection.Close()

        Else
            ' Open failed; NumeroErrore_internal stays 0 and StringaErrore_internal holds the
            ' exception text captured at Open.
            ErroreFunzione_internal = True

        End If
    End Sub


    ''' <summary>
    ''' Calls the procedure registered under CodiceOggetto35.SPChiamataRimuoviDisapprovazione
    ''' synchronously, with the trimmed TestoWorkinfo and SwPublic in place of the three
    ''' SIDTipoSoluzione values and the notes. The result mapping is the same as in
    ''' SPChiamataMiaDisapprovaEChiudi350, including the description lookup on success.
    ''' </summary>
    Friend Sub SPChiamataRimuoviDisapprovazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand = Nothing
        Dim ErroreSQL As Boolean

        ' The sequence below repeats the first method step for step; only this key and the last
        ' two input parameters differ.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviDisapprovazione).NomeOggetto

        'INVIO DEL COMANDO AL MOTORE
        ErroreFunzione_internal = False

        NumeroErrore_internal = 0

        MyConnection = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreSQL Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            MyCommand = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, MyConnection)
            Try
                TabellaSQL_internal = MyCommand.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            'VERIFICA SE RESTITUITO UN RECORD
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure command runs on the same connection, since
                    ' SqlClient allows one open reader per connection unless multiple active
                    ' result sets are enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    MyCommand = New System.Data.SqlClient.SqlCommand(NomeComando_internal, MyConnection)
                    MyCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    '@Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    '@AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    '@NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    '@TestoWorkinfo
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    ' VarChar like @NoteSoluzione, so TestoWorkinfo is subject to the same
                    ' code-page conversion on the way to the server.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A TestoWorkinfo of Nothing is sent as an empty string.
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = If(TestoWorkinfo, "").Trim

                    '@SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SwPublic


                    'ESECUZIONE
                    Try
                        ' Exceptions become 1001 and skip the reading of @Ritorno and
                        ' @StringaErrore, as in the synchronous method above.
                        MyCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' As above, a NULL or non-numeric @Ritorno makes CInt throw and is
                            ' stored as -1, and the exception text is then replaced by the
                            ' @StringaErrore read.
                            NumeroErrore_internal = CInt(MyCommand.Parameters("@Ritorno").Value)

                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        Try
                            StringaErrore_internal = CStr(MyCommand.Parameters("@StringaErrore").Value)

                        Catch ex As Exception
                            StringaErrore_internal = ""

                        End Try

                        ' For example, @Ritorno 1 succeeds, but because the lookup below still
                        ' runs, StringaErrore_internal ends as the description of 1 rather than
                        ' the procedure's own text.
                        If NumeroErrore_internal > 0 Then
                            'TUTTO OK
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' Every handled path after a successful Open ends here, including a missing procedure.
            MyConnection.Close()

        Else
            ' Open failed; the exception message from Open is the error text, and
            ' NumeroErrore_internal remains 0.
            ErroreFunzione_internal = True

        End If

    End Sub

End Class
