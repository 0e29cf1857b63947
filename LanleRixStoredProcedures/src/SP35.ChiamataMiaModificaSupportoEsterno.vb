' Runs two versions of one parameterised stored-procedure update against SQL Server: a polled
' asynchronous call and a blocking synchronous call, each resolving its procedure name from
' Schema_internal by object code. Both follow the same sequence: open a connection, confirm the
' procedure exists through a Sysobjects lookup, bind two output parameters and fourteen inputs,
' execute, then map the @Ritorno output to a result. Neither method returns a value. Results are
' left in the class-level fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which callers read afterwards, so each call overwrites the previous
' outcome.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "  Dichiarazioni "

#End Region

#Region "  Metodi - Stored"

    Friend Sub SPChiamataModificaSupportoEsterno350_ASYNC(ByVal NomeServer As String,
                                                          ByVal NomeDataBase As String,
                                                          ByVal SwTestaDirittiEsecuzione As Boolean,
                                                          ByVal SIDOrganizzazione As System.Guid,
                                                          ByVal SIDTipoChiamata As System.Guid,
                                                          ByVal AnnoRiferimento As Short,
                                                          ByVal NumeroChiamata As Integer,
                                                          ByVal SIDFornitoreSupporto As System.Guid,
                                                          ByVal SIDContratto As System.Guid,
                                                          ByVal SIDCopertura As System.Guid,
                                                          ByVal SIDPriorità As System.Guid,
                                                          ByVal CodiceChiamataEsterna As String,
                                                          ByVal DataScadenzaAttività As Date,
                                                          ByVal PercentualeCompletamento As Byte,
                                                          ByVal TestoWorkinfo As String,
                                                          ByVal SwPublic As Boolean)
        Dim CommandoSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection
        ' Stays False, its default, unless Open throws. It gates the whole method and, when True,
        ' skips Close because the connection never opened.
        Dim ErroreSistema As Boolean
        ' Used only for waiting on and cancelling the asynchronous call; its constructor receives
        ' the connection timeout.
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim AsyncResult As IAsyncResult

        ' The resolved name is used for the existence check, the command text and the
        ' error-description lookup, so all three refer to the same object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataModificaSupportoEsterno).NomeOggetto
        ' Resets the shared result fields so no outcome from an earlier call carries into this
        ' one. StringaErrore_internal is not cleared here, but every path below assigns it before
        ' returning.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Builds the connection string with StringaConnessioneAsincrona rather than the
        ' StringaConnessione used by the synchronous variant, paired with the BeginExecuteNonQuery
        ' call below.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Try
            ' A failed open records only the exception text; NumeroErrore_internal stays 0, and
            ' the final Else branch sets the error flag.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreSistema = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreSistema = False Then
            ' Existence check: object_id returns NULL for a name it cannot resolve, so the query
            ' yields no rows when the procedure is absent. The method then stops with the
            ' not-available-for-this-version message instead of letting the stored-procedure call
            ' fail.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            CommandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is wrapped in schema and brackets, so a resolved name X is looked up as
            ' [dbo].[X]. It is passed as a parameter, not concatenated into the SQL text.
            CommandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = CommandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters; its contents are never read. On success
                    ' the error text is reset to empty.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader is required before the procedure runs on the same
                    ' connection, because an open SqlDataReader blocks further commands on that
                    ' connection unless multiple active result sets are enabled.
                    .Close()
                End With
            End If

            ' Reached only when the existence check succeeded; otherwise ErroreFunzione_internal
            ' is True and NumeroErrore_internal is still 0.
            If (ErroreFunzione_internal = False) Then
                ' Tentativo di creazione del Command
                Try
                    ' The command text is the bare procedure name, without the [dbo] prefix used
                    ' in the check.
                    CommandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    CommandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' @Ritorno carries the procedure's status code and is declared as Output, not
                    ' ReturnValue, so the procedure must expose an output parameter with this
                    ' exact name. With CommandType StoredProcedure, every parameter binds by name,
                    ' so each name below must match the procedure's declaration.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Variable-length output parameters need an explicit Size or SqlClient rejects
                    ' the command. 4000 is the largest non-max nvarchar length, so longer text
                    ' from the procedure is cut to 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Every parameter from here on is an input. The declared SqlDbType fixes the
                    ' conversion: Short maps to SmallInt and Byte to TinyInt, so both always fit
                    ' their server types.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Input is already the default direction, so this setting changes nothing.
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDContratto

                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDCopertura

                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDPriorità

                    ' No Size is set on the nvarchar inputs, so SqlClient infers it from each
                    ' string's length. A Nothing value is not sent as SQL NULL; SqlClient treats
                    ' it as a parameter that was not supplied.
                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

                    ' A Date is sent as datetime, whose range starts in 1753. A default Date (year
                    ' 1) overflows when the command executes, and that exception is recorded as
                    ' 1001.
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = DataScadenzaAttività

                    NomeParametroSQL_internal = "@PercentualeCompletamento"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = PercentualeCompletamento

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic


                    Try
                        ' BeginExecuteNonQuery returns at once with a handle to the running call.
                        ' Any exception raised while starting it is recorded as 1001.
                        AsyncResult = CommandoSQL.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        ' Waits using the query timeout and sleep interval fields. A True result
                        ' leads to collecting the outcome; anything else leads to cancellation.
                        If SP.AttendiRitardoQueryAsincrona(AsyncResult,
                                                           AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
                            Try
                                ' EndExecuteNonQuery completes the call and rethrows any server
                                ' error raised by the procedure. The output parameters hold their
                                ' values only after this returns.
                                CommandoSQL.EndExecuteNonQuery(AsyncResult)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try
                            If ErroreFunzione_internal = False Then
                                Try
                                    ' If @Ritorno comes back as DBNull, CInt throws, and the code
                                    ' becomes -1 with the conversion message.
                                    NumeroErrore_internal = CInt(CommandoSQL.Parameters.Item("@Ritorno").Value)
                                Catch ex As Exception
                                    NumeroErrore_internal = -1 ' Codice errore interno di LanleRix
                                    StringaErrore_internal = ex.Message
                                End Try
                                Try
                                    ' This read replaces StringaErrore_internal, including the
                                    ' conversion message just stored for -1. If the value cannot
                                    ' be converted to a string, the text becomes empty.
                                    StringaErrore_internal = CStr(CommandoSQL.Parameters.Item("@StringaErrore").Value)
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' Positive codes mean success; zero and negative codes are errors.
                                ' For example, @Ritorno = 3 succeeds with the procedure's own
                                ' text, while 0 or -1 fails.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    ' Codes -1 and -2 keep the text already read. Any other
                                    ' failure code, such as 0 or -5, gets its message from
                                    ' FunzioniComuni35.StringaDescrizioneErrore35 for this
                                    ' procedure name, replacing the output text.
                                    If (NumeroErrore_internal = -1) = False And (NumeroErrore_internal = -2) = False Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If
                        Else
                            ' Cancels the pending call before recording the timeout; the
                            ' connection is still closed further down.
                            SP.AnnullaQueryAsincrona(CommandoSQL, AsyncResult)
                            ErroreFunzione_internal = True
                            ' -1002 is negative, so it cannot be mistaken for a success code.
                            ' The call is cancelled on this path, and the output parameters are
                            ' not read.
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If

                End If
            End If
            ' Reached on every path where the connection opened, whatever the outcome of the check
            ' or the call.
            ConnessioneSQL.Close()
        Else
            ' The open failed, so nothing else ran, and NumeroErrore_internal remains 0.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Synchronous variant: same check, parameter binding and status reading, but for object code
    ''' SPChiamataMiaModificaSupportoEsterno, so it calls a different procedure from the method
    ''' above. It blocks on ExecuteNonQuery instead of polling and has no cancellation path; a
    ''' timeout surfaces as an exception from ExecuteNonQuery.
    ''' </summary>
    Friend Sub SPChiamataMiaModificaSupportoEsterno350(ByVal NomeServer As String,
                                                       ByVal NomeDataBase As String,
                                                       ByVal SwTestaDirittiEsecuzione As Boolean,
                                                       ByVal SIDOrganizzazione As System.Guid,
                                                       ByVal SIDTipoChiamata As System.Guid,
                                                       ByVal AnnoRiferimento As Short,
                                                       ByVal NumeroChiamata As Integer,
                                                       ByVal SIDFornitoreSupporto As System.Guid,
                                                       ByVal SIDContratto As System.Guid,
                                                       ByVal SIDCopertura As System.Guid,
                                                       ByVal SIDPriorità As System.Guid,
                                                       ByVal CodiceChiamataEsterna As String,
                                                       ByVal DataScadenzaAttività As Date,
                                                       ByVal PercentualeCompletamento As Byte,
                                                       ByVal TestoWorkinfo As String,
                                                       ByVal SwPublic As Boolean)
        Dim CommandoSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection
        Dim ErroreSistema As Boolean

        ' Same resolution as in the asynchronous method, but with this method's own object code.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaModificaSupportoEsterno).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Uses the ordinary connection string, since no asynchronous call is made on this
        ' connection.
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreSistema = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreSistema = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            CommandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' Same existence check as above: the bracketed dbo name resolves through object_id,
            ' and no row means the procedure is not in this database.
            CommandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = CommandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed here too, before the procedure call reuses the
                    ' connection.
                    .Close()
                End With
            End If

            If (ErroreFunzione_internal = False) Then
                ' Tentativo di creazione del Command
                Try
                    CommandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    CommandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' The parameter set and order match the asynchronous method exactly, so a
                    ' change to the procedure's signature needs the same edit in both methods.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDContratto

                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDCopertura

                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDPriorità

                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = DataScadenzaAttività

                    NomeParametroSQL_internal = "@PercentualeCompletamento"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = PercentualeCompletamento

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CommandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Runs to completion on this thread. The command's own timeout applies,
                        ' not the polling fields used by the asynchronous variant.
                        CommandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        ' Appends a fixed resource hint about timeouts and mail-server
                        ' reachability to the exception text, keeping 1001 as the code.
                        StringaErrore_internal = ex.Message _
                                                 & " " & My.Resources.Resources.Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' As in the asynchronous method, DBNull or an unconvertible value
                            ' gives -1.
                            NumeroErrore_internal = CInt(CommandoSQL.Parameters.Item("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1 ' Codice errore interno di LanleRix
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' Overwrites the text stored above, falling back to an empty string
                            ' when conversion fails.
                            StringaErrore_internal = CStr(CommandoSQL.Parameters.Item("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Positive means success; zero or negative means failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' This lookup sits outside the failure branch, so it also runs for
                        ' successful codes. For example, @Ritorno = 3 leaves
                        ' ErroreFunzione_internal False but replaces StringaErrore_internal with
                        ' the description for 3. Only -1 and -2 keep the procedure's own text.
                        If (NumeroErrore_internal = -1) = False And (NumeroErrore_internal = -2) = False Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Runs on every path after a successful open.
            ConnessioneSQL.Close()
        Else
            ' The connection could not be opened; the code remains 0, and the exception text is
            ' the only detail.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

End Class
