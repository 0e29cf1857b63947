' Runs two SQL Server stored procedures against a given server and database: the one registered
' under CodiceOggetto35.SPChiamataMiaAnnulla, in a blocking and an asynchronous variant, and the
' one registered under CodiceOggetto35.SPChiamataRipristina, each identified by organization, call
' type, year and call number plus a work-info text and flags. Every method resolves the procedure
' name through Schema_internal, opens a connection, checks in Sysobjects that the procedure
' exists, builds the command with two output parameters followed by the inputs, executes it and
' turns the @Ritorno output into the outcome. No value passes between the methods except through
' the class fields: results are left in ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which the next call on the same instance overwrites. A positive @Ritorno
' counts as success, while zero or a negative value counts as failure.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

    ''' <summary>
    ''' Runs the procedure registered under SPChiamataMiaAnnulla and blocks until it finishes. It
    ''' reports through the shared fields instead of a return value or exceptions: the flag
    ''' ErroreFunzione_internal, the code NumeroErrore_internal and the text StringaErrore_internal.
    ''' </summary>
    Friend Sub SPChiamataMiaAnnulla350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, SwIgnoraScadenzaTempo As Boolean, TestoWorkinfo As String, SwPublic As Boolean)

        Dim SQLCnn As SqlConnection
        Dim SQLCmm As SqlCommand

        Dim ErroreConnessione As Boolean

        ' The procedure name is taken from the schema table, not hard-coded. Both the existence
        ' check and the command below use this name, so the name must match the object in the dbo
        ' schema.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaAnnulla).NomeOggetto

        ' Only the flag and the code are reset here. StringaErrore_internal keeps any earlier text
        ' until a later step writes it, and on the success path that happens at the existence
        ' check.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        SQLCnn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' If Open throws, the exception text is kept and ErroreFunzione_internal is set further
        ' down. NumeroErrore_internal stays 0, so a connection failure is told apart from the
        ' other failures by the code 0 together with the flag.
        Try
            SQLCnn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Existence check. object_id returns NULL for an unknown name, so the query returns no
            ' rows when the procedure is absent from this database. The name is wrapped as
            ' [dbo].[name] so that names needing brackets still resolve.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            SQLCmm = New SqlCommand(StringaSQL_internal, SQLCnn)
            SQLCmm.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = SQLCmm.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters, and the row is never read. When there is
                    ' no row, the localized "procedure not available for this version" message is
                    ' stored and the procedure call is skipped.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because SqlClient refuses a second command while a reader is
                    ' open on that connection.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then

                Try
                    ' A new command replaces the check command, with CommandType.StoredProcedure
                    ' so that the text is treated as the procedure name and the parameters bind by
                    ' name.
                    SQLCmm = New SqlCommand(NomeComando_internal, SQLCnn)
                    SQLCmm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    ' @Ritorno is the output status read back after execution. Its initial 0 is
                    ' only a placeholder, because an Output parameter's value is replaced by what
                    ' the procedure returns.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An NVarChar output parameter needs an explicit Size to receive a value. 4000
                    ' is the largest non-MAX length for NVarChar, so the message the procedure
                    ' returns is limited to that many characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' The input parameters follow. Each name must match a parameter of the
                    ' procedure, since SqlClient sends them by name.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SwIgnoraScadenzaTempo"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SwIgnoraScadenzaTempo

                    ' No Size is set for this NVarChar input, so SqlClient derives it from the
                    ' length of the value passed.
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Any exception from execution, including errors raised by the procedure
                        ' itself, is recorded with code 1001. This code is positive but comes with
                        ' ErroreFunzione_internal = True, so callers must test the flag and not
                        ' the sign of the code.
                        SQLCmm.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        Try
                            ' If the output value cannot be converted to Integer, the code becomes
                            ' -1 and the exception text is stored. The next step can still replace
                            ' that text with the procedure's own message.
                            NumeroErrore_internal = SQLCmm.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This overwrites whatever text is in StringaErrore_internal,
                            ' including an exception message stored just above, with the message
                            ' from the procedure. If reading it fails, the text becomes empty.
                            StringaErrore_internal = SQLCmm.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Worked example: @Ritorno = 5 gives ErroreFunzione_internal = False,
                        ' while 0 or -3 give True. Zero counts as a failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Here the code is mapped to a description whether or not the call
                        ' succeeded. With @Ritorno = 5 the procedure's message is replaced by
                        ' StringaDescrizioneErrore35(name, 5), whereas -1 and -2 keep the text
                        ' already stored.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' The connection is closed whether the existence check, the command setup or the
            ' execution failed, as long as it was opened.
            SQLCnn.Close()
        Else
            ' Reached only when Open failed, so no connection needs closing.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Same contract and parameters as SPChiamataMiaAnnulla350, but the command is started with
    ''' BeginExecuteNonQuery and waited on for a bounded time. It differs in two ways: a timeout
    ''' cancels the command and reports -1002, and on success the message from the procedure is not
    ''' replaced by a description.
    ''' </summary>
    Friend Sub SPChiamataMiaAnnulla350_ASYNC(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, SwIgnoraScadenzaTempo As Boolean, TestoWorkinfo As String, SwPublic As Boolean)

        ' The helper is created with ConnectionTimeOut_internal and is used only for the wait and
        ' the cancellation below.
        Dim SPAsincrona As New SP(ConnectionTimeOut_internal)
        Dim SQLCnn As SqlConnection
        Dim SQLCmm As SqlCommand

        Dim ErroreConnessione As Boolean

        Dim SQLAsyncResult As IAsyncResult

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaAnnulla).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string comes from StringaConnessioneAsincrona instead of
        ' StringaConnessione, because this connection carries the Begin/End asynchronous calls.
        SQLCnn = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            SQLCnn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Same Sysobjects existence check as the blocking variant. It runs synchronously
            ' before the asynchronous call, and a missing procedure stops the method with the "not
            ' available for this version" message.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            SQLCmm = New SqlCommand(StringaSQL_internal, SQLCnn)
            SQLCmm.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = SQLCmm.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure command is started on this
                    ' connection.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then

                Try
                    SQLCmm = New SqlCommand(NomeComando_internal, SQLCnn)
                    SQLCmm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    ' The output and input parameters are built exactly as in the blocking
                    ' variant, so a change to the procedure's signature has to be made in both
                    ' methods.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SwIgnoraScadenzaTempo"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SwIgnoraScadenzaTempo

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Only failures in starting the command are caught here, with code 1001.
                        ' Errors raised by the procedure surface later, at EndExecuteNonQuery.
                        SQLAsyncResult = SQLCmm.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        ' The wait limit is AsyncQueryTimeOut_internal converted with CShort, so
                        ' it must lie within the Short range. The method takes the completion
                        ' branch only when the wait returns True.
                        If SPAsincrona.AttendiRitardoQueryAsincrona(SQLAsyncResult, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
                            Try
                                ' EndExecuteNonQuery completes the call and rethrows any error
                                ' from the server. Such an error is recorded as 1001, the same
                                ' code used when the start fails.
                                SQLCmm.EndExecuteNonQuery(SQLAsyncResult)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try
                            If ErroreFunzione_internal = False Then
                                Try
                                    ' As in the blocking variant, a value that cannot be converted
                                    ' yields code -1 with the exception text. The read of
                                    ' @StringaErrore that follows can still overwrite that text.
                                    NumeroErrore_internal = SQLCmm.Parameters("@Ritorno").Value
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try
                                Try
                                    StringaErrore_internal = SQLCmm.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' Unlike the blocking variants, a description is looked up only on
                                ' failure. With @Ritorno = 5 the flag is False and the procedure's
                                ' own message is kept. With 0 the flag is True and the text
                                ' becomes StringaDescrizioneErrore35(name, 0). With -1 or -2 the
                                ' stored text is kept.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If
                        Else
                            ' Reached when the wait returns False. The command is handed to the
                            ' helper together with its async result before the timeout is
                            ' recorded.
                            SPAsincrona.AnnullaQueryAsincrona(SQLCmm, SQLAsyncResult)
                            ' When the wait returns False, the call is cancelled. The
                            ' failure is reported as -1002 with the timeout message, and the
                            ' connection is still closed below.
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' The connection is closed on the timeout branch too, after the command has been
            ' handed over for cancellation.
            SQLCnn.Close()
        Else
            ' Reached only when Open failed. NumeroErrore_internal stays 0 and the text is the
            ' exception message from Open.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Blocking call to the procedure registered under SPChiamataRipristina. It follows the same
    ''' steps and result rules as SPChiamataMiaAnnulla350, but has no SwIgnoraScadenzaTempo input,
    ''' so the command carries eight input parameters after the two outputs.
    ''' </summary>
    Friend Sub SPChiamataRipristina350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkinfo As String, SwPublic As Boolean)

        Dim SQLCnn As SqlConnection
        Dim SQLCmm As SqlCommand

        Dim ErroreConnessione As Boolean

        ' A different schema code selects the procedure name. Both the existence check and the
        ' command use it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRipristina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A connection failure leaves code 0 with the exception text, and the flag is set in the
        ' Else branch at the end.
        SQLCnn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            SQLCnn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' If the procedure is absent from the database, the method stops with the "not
            ' available for this version" message and never runs it.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            SQLCmm = New SqlCommand(StringaSQL_internal, SQLCnn)
            SQLCmm.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = SQLCmm.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure command runs on the same
                    ' connection.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then

                Try
                    SQLCmm = New SqlCommand(NomeComando_internal, SQLCnn)
                    SQLCmm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    ' Same output pair as the other methods: the integer status and a message of
                    ' up to 4000 characters.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' The inputs are the same as in the cancel call except for the missing timeout
                    ' flag. The procedure's parameter list must match these names.
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = SQLCmm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    SQLCmm.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' An execution exception gives flag True with the positive code 1001 and
                        ' the exception text.
                        SQLCmm.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = SQLCmm.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = SQLCmm.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Zero or a negative status is a failure, and only a positive one is a
                        ' success.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' As in SPChiamataMiaAnnulla350, the description replaces the procedure's
                        ' message for successful codes too. Only -1 and -2 keep the stored text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' The connection is closed after any outcome that followed a successful Open.
            SQLCnn.Close()
        Else
            ' Reached only when Open failed, with the exception message from Open kept in
            ' StringaErrore_internal.
            ErroreFunzione_internal = True
        End If

    End Sub

End Class
