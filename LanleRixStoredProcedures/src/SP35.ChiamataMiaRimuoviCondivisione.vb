' Runs SQL Server stored procedures for a call record and turns each outcome into the shared
' fields NumeroErrore_internal, StringaErrore_internal and ErroreFunzione_internal. Procedure
' names come from Schema_internal through CodiceOggetto35 codes. Two methods resolve the same
' code: one runs synchronously, and the other uses the Begin/End asynchronous pattern with a wait
' limit. The third resolves another code and takes no station id. Each method opens its own
' connection, checks that the procedure exists under dbo, binds two output parameters and its
' inputs, runs the procedure and maps the return code. No method returns a value, so callers must
' read the shared fields before the next call overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Proprieta"

#End Region

#Region "Procedure"

#Region "Stored"

#Region "Procedure Sincrone"

#Region "Stored Procedures versione in codice: 3.50"

    ''' <summary>
    ''' Each stage runs only if every earlier stage succeeded. Any failure sets
    ''' ErroreFunzione_internal and skips the rest, so the return-code mapping is reached only after
    ''' a completed ExecuteNonQuery. The caller gets the result from the instance fields, not from a
    ''' return value.
    ''' </summary>
    Friend Sub SPChiamataMiaRimuoviCondivisione350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkinfo As String, SwPublic As Boolean)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean

        ' The resolved name is used three times: in the existence query, as the command text and
        ' as the key for the error-description lookup. Changing it here changes all three
        ' together.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaRimuoviCondivisione).NomeOggetto

        ' These are reset so that a previous call's failure does not carry over.
        ' StringaErrore_internal is not reset, but every path sets it: after the open attempt,
        ' after the existence query, or from the procedure's output.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Connessione ad SQL Server
        ' -------------------------

        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' If Open throws, only the message is kept. Every later stage is skipped, and the outer
        ' Else raises ErroreFunzione_internal while NumeroErrore_internal stays 0.
        ErroreConnessione = False
        Try
            Connessione.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = Ex.Message
        End Try

        ' Test esistenza stored procedure per versione SQL Server
        ' -------------------------------------------------------

        If Not ErroreConnessione Then

            ' object_id gives NULL for a missing object, and id = NULL matches no row. A missing
            ' procedure therefore produces an empty result instead of an exception.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name is wrapped as [dbo].[name] and sent as a parameter value, so only a
            ' procedure in the dbo schema passes this check.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' The reader is kept in a shared field, not a local variable, and is closed below
                ' on the success path.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal
                    ' Only the presence of a row matters here; the selected columns are never
                    ' read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False ' Comando disponibile.
                    Else
                        ErroreFunzione_internal = True  ' Comando non disponibile per questa versione.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the connection can run the stored
                    ' procedure, because an open SqlDataReader blocks other commands on the same
                    ' connection unless multiple active result sets are enabled.
                    .Close()
                End With

            End If

            ' Stored Procedure
            ' ----------------

            If Not ErroreFunzione_internal Then

                Try
                    ' The existence-query command is replaced by a new command on the same open
                    ' connection, with CommandType set so that the name is run as a procedure.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Parametri della Stored Procedure
                    ' --------------------------------

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' @Ritorno is an output parameter. Its value after execution is the numeric
                    ' outcome that drives the error mapping below.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size. SqlClient rejects
                    ' a string output parameter with size 0, and 4000 is the NVarChar maximum
                    ' short of MAX.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The value is set through a lookup by name in the collection;
                    ' ParametroSQL_internal already refers to the same parameter object.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Short maps directly to SmallInt, so every Short value fits without
                    ' conversion.
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' VarChar is non-Unicode and has no size given here, so SqlClient infers the
                    ' size from the string's length. If TestoWorkinfo is Nothing, no value is sent
                    ' and the procedure's own default applies.
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    ' Esecuzione della Stored Procedure
                    ' ---------------------------------

                    Try
                        ' Any exception at this point, including an error raised inside the
                        ' procedure, is reported as code 1001 with the exception's message.
                        Comando.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    ' Past this point execution completed, so the output parameters hold whatever
                    ' the procedure returned.
                    If Not ErroreFunzione_internal Then
                        ' Codice e stringa di errore della stored procedure

                        Try
                            ' CType of DBNull to Integer throws InvalidCastException. A NULL
                            ' return code is therefore reported as -1, and its message is replaced
                            ' in the next step.
                            NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try

                        Try
                            ' A NULL @StringaErrore also fails the cast and becomes an empty
                            ' string. This runs even after a -1 above, so the cast message from
                            ' that step is overwritten.
                            StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' Descrizione dell'eventuale errore
                        ' ---------------------------------

                        If NumeroErrore_internal > 0 Then
                            ' Errore segnalato direttamente dalla Stored Procedure.
                            ErroreFunzione_internal = False
                        Else
                            ' Anomalie di altra natura.
                            ErroreFunzione_internal = True
                        End If
                        ' The mapping runs for every code except -1 and -2. Example: a return of 7
                        ' sets ErroreFunzione_internal False and replaces the text with
                        ' StringaDescrizioneErrore35(name, 7). A return of 0 sets it True and
                        ' looks up code 0. A return of -1 sets it True and keeps the
                        ' @StringaErrore text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                        ' ---------------------------------

                    End If

                End If

            End If

            ' Closing happens only on the branch where Open succeeded; a connection that never
            ' opened is left alone.
            Connessione.Close()

        Else
            ' Only a failed open reaches here. NumeroErrore_internal stays 0 and
            ' StringaErrore_internal holds the Open exception's message.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

#End Region

#Region "Procedure Asincrone"

#Region "Stored Procedures versione in codice: 3.50"

    Friend Sub SPChiamataMiaRimuoviCondivisione350_ASYNC(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkinfo As String, SwPublic As Boolean)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim IAR As IAsyncResult
        ' SPTO is created fresh on each call from ConnectionTimeOut_internal. It is used only for
        ' the wait and for the cancel on the timeout branch.
        Dim SPTO As New SP(ConnectionTimeOut_internal)
        Dim ExRitardoQuery As Boolean

        ' Nome stored procedure
        ' ---------------------

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaRimuoviCondivisione).NomeOggetto

        ' The output fields are reset as in the synchronous method. The connection string comes
        ' from StringaConnessioneAsincrona, the builder paired with the Begin/End calls below.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Connessione ad SQL Server
        ' -------------------------

        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        ' A failed open is recorded as in the synchronous method and makes the method skip
        ' straight to the final Else.
        ErroreConnessione = False
        Try
            Connessione.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = Ex.Message
        End Try

        ' Test esistenza stored procedure per versione SQL Server
        ' -------------------------------------------------------

        If Not ErroreConnessione Then

            ' This is the same existence test as in the synchronous method: a missing dbo
            ' procedure gives an empty result set and the localized not-available message.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False ' Comando disponibile.
                    Else
                        ErroreFunzione_internal = True  ' Comando non disponibile per questa versione.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure command reuses the connection.
                    .Close()
                End With

            End If

            ' Stored procedure
            ' ----------------

            If Not ErroreFunzione_internal Then

                Try
                    ' The new command replaces the existence-query command; a failure while
                    ' building it is reported without a numeric code.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Parametri della stored procedure
                    ' --------------------------------

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' The output parameters are bound exactly as in the synchronous method, so
                    ' both methods read @Ritorno and @StringaErrore the same way.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The 4000 size is required for the output string, as in the synchronous
                    ' method.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

                    ' TestoWorkinfo is sent as non-Unicode VarChar with its size inferred from the
                    ' value.
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    ' Esecuzione della stored procedure
                    ' ---------------------------------

                    Try
                        ' Only exceptions raised while starting the command surface here as 1001.
                        ' Errors from the procedure itself surface later, at EndExecuteNonQuery.
                        IAR = Comando.BeginExecuteNonQuery
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    ' AsyncQueryTimeOut_internal is converted to Short for the wait call. A value
                    ' outside -32768..32767 raises an OverflowException that this method does not
                    ' catch.
                    If Not ErroreFunzione_internal Then

                        ' True means the wait ended within the limit and the result may be
                        ' collected. False leads to code -1002, and the call is cancelled.
                        ExRitardoQuery = SPTO.AttendiRitardoQueryAsincrona(IAR, CType(AsyncQueryTimeOut_internal, Short), SleepThreadTimeOut_internal)

                        If ExRitardoQuery Then

                            Try
                                ' EndExecuteNonQuery completes the pending call and rethrows any
                                ' server error, which is reported as code 1001.
                                Comando.EndExecuteNonQuery(IAR)
                            Catch Ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                ' Codice e stringa di errore della stored procedure

                                Try
                                    ' A NULL return code fails the Integer cast and becomes -1.
                                    NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                                Catch Ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Ex.Message
                                End Try

                                Try
                                    ' The output text replaces whatever message the return-code
                                    ' read left behind. A NULL value gives an empty string.
                                    StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                                Catch Ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' Descrizione dell'eventuale errore
                                ' ---------------------------------

                                If NumeroErrore_internal > 0 Then
                                    ' Errore segnalato direttamente dalla stored procedure.
                                    ErroreFunzione_internal = False
                                Else
                                    ' Anomalie di altra natura.
                                    ErroreFunzione_internal = True
                                    ' The lookup sits inside the non-positive branch. Example: a
                                    ' return of 0 gives True with StringaDescrizioneErrore35(name,
                                    ' 0), while a return of -1 keeps the procedure's text.
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If

                                ' ---------------------------------

                            End If

                        Else
                            ' Cancellation goes through AnnullaQueryAsincrona with both the
                            ' command and the pending result, and it runs before the fields are
                            ' set and the connection is closed.
                            SPTO.AnnullaQueryAsincrona(Comando, IAR)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            ' -1002 is produced only on this branch and pairs with the localized
                            ' time-limit message from resources.
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If

                End If

            End If

            ' The connection is closed on every branch that opened it, including after a timeout
            ' cancel.
            Connessione.Close()

        Else
            ' Only a failed open reaches here; NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

#End Region

#Region "Procedure Sincrone"

#Region "Stored Procedures versione in codice: 3.50"

    ''' <summary>
    ''' Synchronous flow identical to the first method, but against the procedure resolved from
    ''' SPChiamataAggiungiWorkinfo and without the station parameter. Its mapping also looks up a
    ''' description for every code except -1 and -2, positive codes included.
    ''' </summary>
    Friend Sub SPChiamataAggiungiWorkinfo350(ByVal NomeServer As String, _
                                             ByVal NomeDataBase As String, _
                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal SIDOrganizzazione As System.Guid, _
                                             ByVal SIDTipoChiamata As System.Guid, _
                                             ByVal AnnoRiferimento As Short, _
                                             ByVal NumeroChiamata As Integer, _
                                             ByVal TestoWorkInfo As String, _
                                             ByVal SwPublic As Boolean)

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        ' Nome stored procedure
        ' ---------------------

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAggiungiWorkinfo).NomeOggetto

        ' The flags are reset so this call's outcome does not mix with an earlier call on the same
        ' instance.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Connessione ad SQL Server
        ' -------------------------

        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' A failed open is handled as in the other methods: the message is kept and the final Else
        ' sets the error flag.
        ErroreConnessione = False
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        ' Test esistenza stored procedure per versione SQL Server
        ' -------------------------------------------------------

        If Not ErroreConnessione Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ' The existence query is built the same way as in the other methods, so only a dbo
            ' procedure with the resolved name passes.
            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal
                    ' No row means the procedure is not defined in this database, and the
                    ' localized not-available message is stored.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False ' comando disponibile
                    Else
                        ErroreFunzione_internal = True  ' comando non disponibile per questa versione
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on this connection.
                    .Close()
                End With

            End If

            ' Stored Procedure
            ' ----------------

            If Not ErroreFunzione_internal Then

                Try
                    ' The existence-query command is replaced by the procedure command on the same
                    ' connection.
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Parametri della stored procedure
                    ' --------------------------------

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The output string needs an explicit size; 4000 matches the other methods.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' The input list has no @SIDPostazione, unlike the other two methods, so the
                    ' bound parameters must match this procedure's own signature.
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    ' Esecuzione della stored procedure
                    ' ---------------------------------

                    Try
                        ' An exception here, including one raised by the procedure, becomes code
                        ' 1001.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' Codice e stringa di errore della stored procedure

                        Try
                            ' A NULL @Ritorno fails the cast and becomes -1.
                            NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' A NULL @StringaErrore gives an empty string. This read overwrites
                            ' any message left by a failed return-code read.
                            StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' Descrizione dell'eventuale errore
                        ' ---------------------------------

                        If NumeroErrore_internal > 0 Then
                            ' Errore segnalato direttamente dalla stored procedure.
                            ErroreFunzione_internal = False
                        Else
                            ' Anomalie di altra natura.
                            ErroreFunzione_internal = True
                        End If
                        ' Example: a return of 3 gives ErroreFunzione_internal False and the
                        ' looked-up description for 3, while a return of -1 gives True and keeps
                        ' the @StringaErrore text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' This is the same description function the other methods call,
                            ' written with its fully qualified name.
                            StringaErrore_internal = LanleRix.StoredProcedures.FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                        ' ---------------------------------

                    End If

                End If

            End If

            ' Closing is reached on every path after a successful open.
            Connessione.Close()

        Else
            ' Only a failed open reaches here; NumeroErrore_internal stays 0 and the Open message
            ' remains.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

#End Region

#End Region

#End Region

End Class
