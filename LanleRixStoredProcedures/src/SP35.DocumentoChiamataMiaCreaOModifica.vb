' Runs three stored procedures through SqlClient: one creates or modifies a document tied to a
' call (identified by organization, call type, year and number), either synchronously or
' asynchronously, and one deletes such a document. Each method follows the same path. It resolves
' the procedure name from Schema_internal, resets the shared error fields, and opens a connection.
' It then checks sysobjects that the procedure exists, binds every parameter by name, executes,
' and turns @Ritorno and @StringaErrore into ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal. Those fields, plus the reader and parameter fields reused as scratch
' space, belong to the instance, so each call overwrites the previous outcome and callers must
' read it before the next call.
Imports System.Data.SqlClient
Partial Public Class SP35

    Friend Sub SPDocumentoChiamataMiaCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                                              ByVal SwTestaDirittiEsecuzione As Boolean,
                                                              ByVal SIDOrganizzazione As System.Guid,
                                                              ByVal SIDTipoChiamata As System.Guid,
                                                              ByVal AnnoRiferimento As Int16,
                                                              ByVal NumeroChiamata As Integer,
                                                              ByVal SIDDocumento As System.Guid,
                                                              ByVal NomeDocumento As String,
                                                              ByVal IsLink As Boolean,
                                                              ByVal ImageDocumento() As Byte,
                                                              ByVal TestoWorkinfo As String,
                                                              ByVal SwPublic As Boolean)

        ' The resolved name is used three times: inside the sysobjects query, as the command text,
        ' and as the key StringaDescrizioneErrore35 receives when turning a code into text, so all
        ' three always refer to the same procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoChiamataMiaCreaOModifica).NomeOggetto

        ' Resetting here keeps a previous call's result from leaking into this one. Because
        ' NumeroErrore_internal is only changed after execution starts, a failed connection or a
        ' missing procedure leaves it at 0, which separates those cases from an execution failure
        ' (1001).
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The synchronous methods build the connection string with StringaConnessione; only the
        ' asynchronous variant uses a different builder.
        Dim LinkSQL As SqlClient.SqlConnection = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            ' A failed Open does not propagate: the exception text goes to StringaErrore_internal,
            ' and ErroreConnessione sends control to the final Else, which sets
            ' ErroreFunzione_internal to True.
            LinkSQL.Open()
        Catch Errore As Exception
            Dim Eccezione As Exception = Errore
            ErroreConnessione = True
            StringaErrore_internal = Eccezione.Message
        End Try

        If Not ErroreConnessione Then
            ' object_id yields NULL when no dbo object has this name, so the query returns a row
            ' only if the procedure is present in this database. An absent row means the database
            ' schema does not yet contain the procedure.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            Comando = New SqlClient.SqlCommand(StringaSQL_internal, LinkSQL)
            Try
                ' The reader is kept in the shared field TabellaSQL_internal and has to be closed
                ' before the same connection runs another command, since a connection without
                ' multiple active result sets refuses a second command while a reader is open.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Errore As Exception
                Dim Eccezione As Exception = Errore
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only row presence matters; the columns are never read. Without a row, the
                    ' resource message replaces any text and the stored-procedure step is skipped,
                    ' while NumeroErrore_internal stays 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here, before the procedure command is built, frees the connection
                    ' for ExecuteNonQuery further down.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' With CommandType set to StoredProcedure, the command text is just the
                    ' procedure name, and SqlClient passes every parameter by its name. The names
                    ' added below must therefore match the procedure's declared parameters
                    ' exactly, while the order of the Add calls does not matter.
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, LinkSQL)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    Dim Eccezione As Exception = Errore
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' @Ritorno is an Output Int that carries the procedure's outcome code. The
                    ' initial 0 is only a placeholder that the procedure overwrites.
                    NomeParametroSQL_internal = "@" & "Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@" & "StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size, because an empty
                    ' initial value would otherwise give it a size of 0. The procedure's text is
                    ' capped at 4000 characters, and anything longer is cut.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' The input parameters start here. The method passes each argument through
                    ' unchanged, so any checking of rights, existence or consistency is done by
                    ' the procedure and comes back only through @Ritorno.
                    NomeParametroSQL_internal = "@" & "SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@" & "SIDOrganizzazione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@" & "SIDTipoChiamata"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@" & "AnnoRiferimento"
                    ' SmallInt matches the Int16 argument, so a year such as 2024 fits without
                    ' conversion.
                    TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@" & "NumeroChiamata"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@" & "SIDDocumento"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento

                    NomeParametroSQL_internal = "@" & "NomeDocumento"
                    ' NomeDocumento is sent as non-Unicode VarChar, unlike TestoWorkinfo, which is
                    ' NVarChar. Characters outside the server's code page can therefore be
                    ' replaced when the name is stored.
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = NomeDocumento

                    NomeParametroSQL_internal = "@" & "IsLink"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = IsLink

                    NomeParametroSQL_internal = "@" & "ImageDocumento"
                    ' The byte array goes into an Image parameter with no Size, so its full length
                    ' is sent. If the array is Nothing, the parameter value is left unset instead
                    ' of DBNull.Value.
                    TipoParametroSQL_internal = System.Data.SqlDbType.Image
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ImageDocumento

                    NomeParametroSQL_internal = "@" & "TestoWorkinfo"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@" & "SwPublic"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Any exception from the procedure, such as a raised SQL error, a timeout
                        ' or a missing parameter, is recorded as code 1001 with the exception
                        ' text, and reading the output parameters is skipped.
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        Dim Eccezione As Exception = Errore
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' The output value is converted implicitly to Integer. If the
                            ' procedure left @Ritorno NULL, converting DBNull throws, and the code
                            ' becomes -1 with the conversion message.
                            NumeroErrore_internal = Comando.Parameters.Item("@Ritorno").Value
                        Catch Errore As Exception
                            Dim Eccezione As Exception = Errore
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Eccezione.Message
                        End Try
                        Try
                            ' This overwrites any conversion message from the previous step with
                            ' the procedure's own text. A NULL output makes the conversion to
                            ' String throw, and the text falls back to empty.
                            StringaErrore_internal = Comando.Parameters.Item("@StringaErrore").Value
                        Catch Errore As Exception
                            Dim Eccezione As Exception = Errore
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive code means success. For example, @Ritorno 1 gives
                        ' ErroreFunzione_internal False, while 0 or any negative value gives True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Codes -1 and -2 keep whatever text is already set. Every other code,
                        ' including a positive success code, replaces the procedure's text with
                        ' the description that StringaDescrizioneErrore35 finds for this
                        ' procedure. For example, @Ritorno 3 ends with StringaErrore_internal set
                        ' to the description for code 3, and the @StringaErrore text is discarded.
                        Select Case NumeroErrore_internal
                            Case -1, -2
                            Case Else
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End Select
                    End If
                End If
            End If
            ' Close runs on every path that opened the connection, including a missing procedure
            ' and an execution failure, because all of them fall through to this point.
            LinkSQL.Close()
        Else
            ' This branch is reached only when Open failed. The error flag is set,
            ' NumeroErrore_internal remains 0, and StringaErrore_internal holds the connection
            ' exception's message.
            ErroreFunzione_internal = True
        End If

    End Sub
    ''' <summary>
    ''' Same parameters and checks as SPDocumentoChiamataMiaCreaOModifica350, but the procedure runs
    ''' asynchronously. The method waits through AttendiRitardoQueryAsincrona using
    ''' AsyncQueryTimeOut_internal and SleepThreadTimeOut_internal. On success it returns the
    ''' looked-up description, as the synchronous method does.
    ''' </summary>
    Friend Sub SPDocumentoChiamataMiaCreaOModifica350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                                              ByVal SwTestaDirittiEsecuzione As Boolean,
                                                              ByVal SIDOrganizzazione As System.Guid,
                                                              ByVal SIDTipoChiamata As System.Guid,
                                                              ByVal AnnoRiferimento As Int16,
                                                              ByVal NumeroChiamata As Integer,
                                                              ByVal SIDDocumento As System.Guid,
                                                              ByVal NomeDocumento As String,
                                                              ByVal IsLink As Boolean,
                                                              ByVal ImageDocumento() As Byte,
                                                              ByVal TestoWorkinfo As String,
                                                              ByVal SwPublic As Boolean)

        ' The SP helper is used only further down, to wait for the asynchronous query and to
        ' cancel it. It is created before anything else, even when the connection later fails.
        Dim SP As SP = New SP(ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoChiamataMiaCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' StringaConnessioneAsincrona replaces StringaConnessione because BeginExecuteNonQuery
        ' needs a connection that allows asynchronous commands; older SqlClient versions accept it
        ' only when the connection string enables asynchronous processing.
        Dim LinkSQL As SqlClient.SqlConnection = New SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            LinkSQL.Open()
        Catch Errore As Exception
            Dim Eccezione As Exception = Errore
            ErroreConnessione = True
            StringaErrore_internal = Eccezione.Message
        End Try

        If Not ErroreConnessione Then
            ' The existence check runs synchronously, just as in the synchronous method. Only the
            ' procedure call itself is asynchronous.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            Comando = New SqlClient.SqlCommand(StringaSQL_internal, LinkSQL)
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Errore As Exception
                Dim Eccezione As Exception = Errore
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If Not ErroreFunzione_internal Then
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
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, LinkSQL)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    Dim Eccezione As Exception = Errore
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' The parameter set is identical to the synchronous method's, so a change to
                    ' the procedure's signature has to be made in both methods.
                    NomeParametroSQL_internal = "@" & "Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@" & "StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@" & "SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@" & "SIDOrganizzazione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@" & "SIDTipoChiamata"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@" & "AnnoRiferimento"
                    TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@" & "NumeroChiamata"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@" & "SIDDocumento"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento

                    NomeParametroSQL_internal = "@" & "NomeDocumento"
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = NomeDocumento

                    NomeParametroSQL_internal = "@" & "IsLink"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = IsLink

                    NomeParametroSQL_internal = "@" & "ImageDocumento"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Image
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ImageDocumento

                    NomeParametroSQL_internal = "@" & "TestoWorkinfo"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@" & "SwPublic"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    Dim QueryAsincrona As IAsyncResult
                    Try
                        ' BeginExecuteNonQuery returns at once with a handle for the running
                        ' query. If starting fails, the result is the same 1001 outcome the
                        ' synchronous method uses for execution errors.
                        QueryAsincrona = Comando.BeginExecuteNonQuery()
                    Catch Errore As Exception
                        Dim Eccezione As Exception = Errore
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If Not ErroreFunzione_internal Then

                        ' A True result means the query finished within
                        ' AsyncQueryTimeOut_internal. A False result sends control to the
                        ' cancellation branch, and no output parameter is read in that case.
                        Dim SwConcluso As Boolean = SP.AttendiRitardoQueryAsincrona(QueryAsincrona, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal)

                        If SwConcluso Then
                            Try
                                ' EndExecuteNonQuery is what raises any error the procedure hit,
                                ' and output parameters such as @Ritorno hold their values only
                                ' after it returns. Reading them before this call would yield the
                                ' initial placeholders.
                                Comando.EndExecuteNonQuery(QueryAsincrona)
                            Catch Errore As Exception
                                Dim Eccezione As Exception = Errore
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Eccezione.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                Try
                                    NumeroErrore_internal = Comando.Parameters.Item("@Ritorno").Value
                                Catch Errore As Exception
                                    Dim Eccezione As Exception = Errore
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Eccezione.Message
                                End Try
                                Try
                                    StringaErrore_internal = Comando.Parameters.Item("@StringaErrore").Value
                                Catch Errore As Exception
                                    Dim Eccezione As Exception = Errore
                                    StringaErrore_internal = ""
                                End Try
                                ' Success follows the same rule as in the synchronous method: only
                                ' a code above zero clears the error flag.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                End If
                                If NumeroErrore_internal > 0 Then
                                    Try
                                        AnnoRiferimento_internal = Comando.Parameters.Item("@O_AnnoRiferimento").Value
                                    Catch Errore As Exception
                                        Dim Eccezione As Exception = Errore
                                        AnnoRiferimento_internal = AnnoRiferimento
                                    End Try
                                    Try
                                        NumeroChiamata_internal = Comando.Parameters.Item("@O_NumeroChiamata").Value
                                    Catch Errore As Exception
                                        Dim Eccezione As Exception = Errore
                                        NumeroChiamata_internal = NumeroChiamata
                                    End Try
                                End If
                                ' As in the synchronous method, every code other than -1 and -2,
                                ' success included, gets the looked-up description.
                                Select Case NumeroErrore_internal
                                    Case -1, -2
                                    Case Else
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                End Select
                            End If
                        Else
                            ' After a timeout, the running query is cancelled through the helper,
                            ' and the outcome is fixed at -1002 with a timeout message from
                            ' resources. Because this branch never reaches the Select Case, that
                            ' message is not replaced by a looked-up description.
                            SP.AnnullaQueryAsincrona(Comando, QueryAsincrona)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If
                End If
            End If
            ' The connection is closed after either completion or cancellation, so a query that
            ' timed out does not keep it open.
            LinkSQL.Close()
        Else
            ' This mirrors the synchronous method: a failed Open leaves NumeroErrore_internal at 0
            ' with the connection message.
            ErroreFunzione_internal = True
        End If

    End Sub
    ''' <summary>
    ''' Deletes a call's document through its own stored procedure. The connection, existence check,
    ''' execution and code handling are the same as in the synchronous create-or-modify method, but
    ''' only identifying and audit arguments are sent, with no name, link flag or content.
    ''' </summary>
    Friend Sub SPDocumentoChiamataElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                                              ByVal SwTestaDirittiEsecuzione As Boolean,
                                                              ByVal SIDOrganizzazione As System.Guid,
                                                              ByVal SIDTipoChiamata As System.Guid,
                                                              ByVal AnnoRiferimento As Int16,
                                                              ByVal NumeroChiamata As Integer,
                                                              ByVal SIDDocumento As System.Guid,
                                                              ByVal TestoWorkinfo As String,
                                                              ByVal SwPublic As Boolean)

        ' A different object code selects the delete procedure, so both the existence check and
        ' StringaDescrizioneErrore35 work against that procedure's name.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoChiamataElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim LinkSQL As SqlClient.SqlConnection = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            LinkSQL.Open()
        Catch Errore As Exception
            Dim Eccezione As Exception = Errore
            ErroreConnessione = True
            StringaErrore_internal = Eccezione.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            ' The delete procedure may be missing even where the create-or-modify procedure
            ' exists. In that case this method alone reports the resource message, and no delete
            ' is attempted.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            Comando = New SqlClient.SqlCommand(StringaSQL_internal, LinkSQL)
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Errore As Exception
                Dim Eccezione As Exception = Errore
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If Not ErroreFunzione_internal Then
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
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, LinkSQL)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    Dim Eccezione As Exception = Errore
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' The output contract is the same as the other procedures': an Int outcome
                    ' code plus up to 4000 characters of text, both read back after execution.
                    NomeParametroSQL_internal = "@" & "Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@" & "StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@" & "SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@" & "SIDOrganizzazione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@" & "SIDTipoChiamata"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@" & "AnnoRiferimento"
                    TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@" & "NumeroChiamata"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' The document is identified by SIDDocumento, together with the call's
                    ' organization, type, year and number. Whether a non-matching combination is
                    ' rejected is decided by the procedure and reported only through @Ritorno.
                    NomeParametroSQL_internal = "@" & "SIDDocumento"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento

                    ' TestoWorkinfo and SwPublic are still sent on a delete, so the procedure
                    ' receives the same descriptive text and visibility flag as on creation.
                    NomeParametroSQL_internal = "@" & "TestoWorkinfo"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@" & "SwPublic"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' A thrown exception gives code 1001, so callers can tell a failed
                        ' execution from a deletion the procedure refused, which comes back as a
                        ' code of 0 or below.
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        Dim Eccezione As Exception = Errore
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            NumeroErrore_internal = Comando.Parameters.Item("@Ritorno").Value
                        Catch Errore As Exception
                            Dim Eccezione As Exception = Errore
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Eccezione.Message
                        End Try
                        Try
                            StringaErrore_internal = Comando.Parameters.Item("@StringaErrore").Value
                        Catch Errore As Exception
                            Dim Eccezione As Exception = Errore
                            StringaErrore_internal = ""
                        End Try
                        ' For example, @Ritorno 1 clears the error flag, while -2 sets it and
                        ' keeps the procedure's own text, because -2 skips the description lookup
                        ' below.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' The codes kept here are the same as in the create-or-modify methods, and
                        ' StringaDescrizioneErrore35 receives the delete procedure's name, so
                        ' equal numbers can map to different texts for each procedure.
                        Select Case NumeroErrore_internal
                            Case -1, -2
                            Case Else
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End Select
                    End If
                End If
            End If
            ' Reached after the existence check, a build failure, or execution, so the connection
            ' is closed whenever Open succeeded.
            LinkSQL.Close()
        Else
            ' A failed connection ends the delete here with the error flag set and no procedure
            ' call made.
            ErroreFunzione_internal = True
        End If

    End Sub

End Class
