' Calls a stored procedure with a call key (organisation, call type, year, number), three
' support-group identifiers, a text and two flags, in three variants. Each method resolves the
' procedure name from Schema_internal, opens its own connection, checks in Sysobjects that the
' procedure exists, binds twelve parameters (two outputs, then ten inputs) and runs it. Nothing is
' returned: the outcome is left in the shared fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which the caller reads afterwards, so calls on
' one instance must not run at the same time. The _ASYNC variant starts the command asynchronously
' and stops waiting after a time limit. The third method repeats the synchronous flow for a second
' procedure code.
Partial Public Class SP35

    ' ''
    ' ''   SP CHIAMATE
    ' ''

    Friend Sub SPChiamataModificaSupportoInterno350(ByVal NomeServer As String, _
                                          ByVal NomeDataBase As String, _
                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                          ByVal SIDOrganizzazione As System.Guid, _
                                          ByVal SIDTipoChiamata As System.Guid, _
                                          ByVal AnnoRiferimento As Int16, _
                                          ByVal NumeroChiamata As Integer, _
                                          ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                          ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                          ByVal SIDGruppoSupporto As System.Guid, _
                                          ByVal TestoWorkinfo As String, _
                                          ByVal SwPublic As Boolean _
                                          )

        ' Synchronous variant. Failures while opening, checking and running are caught and turned
        ' into field values. A caller tells success from failure by ErroreFunzione_internal, then
        ' reads NumeroErrore_internal and StringaErrore_internal for the details.
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        ' The resolved name is used twice, in the existence query and as the CommandText of the
        ' stored-procedure command, so both steps target the same dbo object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataModificaSupportoInterno).NomeOggetto

        ' Reset on each call so a previous outcome does not carry over. StringaErrore_internal is
        ' not reset here, but every path through the method writes it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A new connection for each call. It is closed at the end of the branch where opening
        ' succeeded, and every caught failure after the open falls through to that Close.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        Try

            ConnessioneSQL.Open()

        Catch ex As Exception

            ' Only the local flag is set here. The outer Else later sets ErroreFunzione_internal
            ' to True while NumeroErrore_internal stays 0, which separates a connection failure
            ' from an execution failure (1001).
            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try

        If Not ErroreConnessione Then

            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist as a dbo object, so the query
            ' returns no rows, and that empty result marks the procedure as missing. The name is
            ' wrapped in brackets here, so it must be a plain object name with no brackets or
            ' schema prefix of its own.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try

                ' The reader is kept in a shared field and must be closed before the next command
                ' runs on this connection. A connection carries only one open reader unless
                ' multiple active result sets are enabled.
                TabellaSQL_internal = ComandoSQL.ExecuteReader

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal

                    ' Only the presence of a row matters; no column is read.
                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True
                        ' When the procedure is missing, NumeroErrore_internal stays 0 and the
                        ' remaining stages are skipped before the connection is closed.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione


                    End If

                    .Close()

                End With

            End If

            ' Each stage runs only while ErroreFunzione_internal is still False, so the first
            ' failure keeps its message and the rest is skipped.
            If Not ErroreFunzione_internal Then

                Try


                    ' Replaces the existence-check command on the same open connection, which is
                    ' why the reader had to be closed first.
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' ParametroSQL_internal is a shared field reused for every parameter. It
                    ' refers to the parameter just added, so Value and Direction are set right
                    ' after each Add.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output text needs an explicit size. 4000 is the largest non-MAX NVarChar
                    ' length, so a longer message from the procedure arrives cut to 4000
                    ' characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Parameters of a stored-procedure command are matched by name, so the order
                    ' of the Add calls need not follow the procedure's declaration order.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Guid, Int16 and Integer are value types, so these inputs cannot reach the
                    ' procedure as SQL NULL from this method.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    ' SmallInt matches the Int16 argument, so no range check is needed. Input, set
                    ' explicitly on this parameter and the next, is already the default direction.
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = Data.ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = Data.ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No Size is set, so SqlClient sizes the parameter from the string's length.
                    ' If TestoWorkinfo is Nothing, SqlClient does not send the parameter at all;
                    ' unless the procedure gives it a default, the call then fails into the 1001
                    ' branch.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic


                    Try

                        ' No CommandTimeout is set, so SqlCommand's default of 30 seconds applies.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        ' 1001 marks a failure raised by SqlClient, as opposed to a code returned
                        ' by the procedure. The driver's message is kept, and a resource text is
                        ' appended after a space.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message & " " & _
                                             My.Resources.Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix


                    End Try

                    If Not ErroreFunzione_internal Then

                        Try

                            ' A DBNull or non-numeric @Ritorno makes CInt throw, and -1 is used
                            ' instead. -1 is skipped by the description lookup below, and the
                            ' exception message set here is overwritten when @StringaErrore is
                            ' read next.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Catch ex As Exception

                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        Try

                            ' Takes the procedure's own message, or an empty string if the value
                            ' cannot be converted. For every code except -1 and -2, the lookup
                            ' below replaces this text.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                        Catch ex As Exception

                            StringaErrore_internal = ""

                        End Try

                        ' A positive code means success; 0 and negative codes mean failure.
                        ' Example: @Ritorno = 3 gives ErroreFunzione_internal = False, and
                        ' @Ritorno = 0 gives True.
                        If NumeroErrore_internal > 0 Then

                            ErroreFunzione_internal = False

                        Else

                            ErroreFunzione_internal = True

                        End If

                        ' In this variant the lookup runs for success and failure codes alike,
                        ' replacing the text with StringaDescrizioneErrore35's result for this
                        ' procedure name and code. Example: @Ritorno = 3 yields the description
                        ' for code 3. A -1 from a failed read keeps the @StringaErrore text.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then

                            StringaErrore_internal = StringaDescrizioneErrore35( _
                                                     NomeComando_internal, _
                                                     CType(NumeroErrore_internal, CodiciErrore35))

                        End If

                    End If

                End If

            End If

            ' Reached on every path that opened the connection, including a missing procedure and
            ' failed execution, so a caught error does not leave the connection open.
            ConnessioneSQL.Close()

        Else

            ' Connection failure: StringaErrore_internal already holds the exception message, and
            ' NumeroErrore_internal remains 0.
            ErroreFunzione_internal = True

        End If

    End Sub

    Friend Sub SPChiamataModificaSupportoInterno350_ASYNC(ByVal NomeServer As String, _
                                          ByVal NomeDataBase As String, _
                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                          ByVal SIDOrganizzazione As System.Guid, _
                                          ByVal SIDTipoChiamata As System.Guid, _
                                          ByVal AnnoRiferimento As Int16, _
                                          ByVal NumeroChiamata As Integer, _
                                          ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                          ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                          ByVal SIDGruppoSupporto As System.Guid, _
                                          ByVal TestoWorkinfo As String, _
                                          ByVal SwPublic As Boolean _
                                          )

        ' Asynchronous variant with the same checks, parameters and result fields as the
        ' synchronous one. It differs in how the command is started and awaited, in its timeout
        ' code -1002, and in applying the description lookup to failure codes only.
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean
        Dim RisultatoAsincrono As System.IAsyncResult
        Dim FunzioniSP As New SP(ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataModificaSupportoInterno).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The string comes from StringaConnessioneAsincrona rather than StringaConnessione,
        ' because this connection will carry a BeginExecuteNonQuery call.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Try

            ConnessioneSQL.Open()

        Catch ex As Exception

            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try

        If Not ErroreConnessione Then

            ' The existence check is the same as in the synchronous variant and still runs
            ' synchronously; only the procedure call itself is asynchronous.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try

                TabellaSQL_internal = ComandoSQL.ExecuteReader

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
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed before BeginExecuteNonQuery runs on the same
                    ' connection.
                    .Close()

                End With

            End If

            If Not ErroreFunzione_internal Then

                Try

                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The returned message is capped at 4000 characters, as in the synchronous
                    ' variant.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = Data.ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = Data.ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' As in the synchronous variant, SqlClient leaves a Nothing text out of the
                    ' call.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try

                        ' Starts the procedure without blocking. The returned IAsyncResult is the
                        ' handle that the wait, the End call and the timeout branch all take.
                        RisultatoAsincrono = ComandoSQL.BeginExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        ' Unlike the synchronous variant, no resource text is appended to the
                        ' driver's message.
                        StringaErrore_internal = ex.Message

                    End Try

                    If Not ErroreFunzione_internal Then

                        ' Returns True when the command finished within
                        ' AsyncQueryTimeOut_internal; SleepThreadTimeOut_internal is passed along
                        ' as well. CShort requires the timeout to fit in a Short (at most 32767).
                        ' A larger value makes CShort throw an OverflowException, which nothing
                        ' here catches.
                        If FunzioniSP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then

                            Try

                                ' EndExecuteNonQuery rethrows any error the procedure raised.
                                ' Output parameters are filled only after it returns, so they must
                                ' be read after this call, never before it.
                                ComandoSQL.EndExecuteNonQuery(RisultatoAsincrono)

                            Catch ex As Exception

                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message

                            End Try

                            If Not ErroreFunzione_internal Then

                                Try

                                    ' Same rule as the synchronous variant: a value CInt cannot
                                    ' convert becomes -1, which skips the description lookup.
                                    NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                                Catch ex As Exception

                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message

                                End Try

                                Try

                                    StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                                Catch ex As Exception

                                    StringaErrore_internal = ""

                                End Try

                                ' Same success rule: a code above 0 succeeds. Here the lookup sits
                                ' inside the failure branch, so a success keeps the procedure's
                                ' own @StringaErrore text. Example: @Ritorno = 3 leaves that text
                                ' unchanged, while @Ritorno = 0 replaces it with
                                ' StringaDescrizioneErrore35's result.
                                If NumeroErrore_internal > 0 Then

                                    ErroreFunzione_internal = False

                                Else

                                    ErroreFunzione_internal = True

                                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then

                                        StringaErrore_internal = StringaDescrizioneErrore35( _
                                                                 NomeComando_internal, _
                                                                 CType(NumeroErrore_internal, CodiciErrore35))

                                    End If

                                End If

                            End If

                        Else
                            FunzioniSP.AnnullaQueryAsincrona(ComandoSQL, RisultatoAsincrono)

                            ErroreFunzione_internal = True
                            ' -1002 is set only when the wait runs out. Output parameters are not
                            ' read on this path, and the call is cancelled.
                            NumeroErrore_internal = -1002
                            ' A timeout reports ErroreFunzione_internal = True with a code the
                            ' description lookup never sees, so this resource text is what the
                            ' caller reads.
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If

            End If

            ' Runs after every path that opened the connection, the timeout path included.
            ConnessioneSQL.Close()

        Else

            ' Connection failure, reported as in the synchronous variant, with
            ' NumeroErrore_internal left at 0.
            ErroreFunzione_internal = True

        End If

    End Sub
    ' ''   SPChiamataModificaSupportoInterno

    Friend Sub SPChiamataMiaModificaSupportoInterno350(ByVal NomeServer As String, _
                                          ByVal NomeDataBase As String, _
                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                          ByVal SIDOrganizzazione As System.Guid, _
                                          ByVal SIDTipoChiamata As System.Guid, _
                                          ByVal AnnoRiferimento As Int16, _
                                          ByVal NumeroChiamata As Integer, _
                                          ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                          ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                          ByVal SIDGruppoSupporto As System.Guid, _
                                          ByVal TestoWorkinfo As String, _
                                          ByVal SwPublic As Boolean _
                                          )

        ' The same synchronous flow as SPChiamataModificaSupportoInterno350, step for step, with
        ' the same parameters and result rules; only the procedure resolved and run differs. A
        ' change to either body has to be repeated in the other to keep the two in step.
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        ' CodiceOggetto35.SPChiamataMiaModificaSupportoInterno selects a different schema entry,
        ' so both the existence check and the call target that procedure. If it is absent from the
        ' database, the method stops with the not-available resource message.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaModificaSupportoInterno).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A new connection for each call, closed at the end as in the first variant.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        Try

            ConnessioneSQL.Open()

        Catch ex As Exception

            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try

        If Not ErroreConnessione Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try

                TabellaSQL_internal = ComandoSQL.ExecuteReader

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If Not ErroreFunzione_internal Then

                ' The reader is closed in both branches before any further command is created on
                ' this connection.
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

                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = Data.ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = Data.ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' TestoWorkinfo is passed unchanged, and its length sets the parameter size.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try

                        ' Errors raised inside the procedure with a severity above the
                        ' informational range arrive here as a SqlException. They become 1001
                        ' rather than a code in @Ritorno.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message & " " & _
                                             My.Resources.Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix

                    End Try

                    If Not ErroreFunzione_internal Then

                        Try

                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Catch ex As Exception

                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        Try

                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                        Catch ex As Exception

                            StringaErrore_internal = ""

                        End Try

                        ' A code above 0 is success; 0 and negative codes set
                        ' ErroreFunzione_internal to True.
                        If NumeroErrore_internal > 0 Then

                            ErroreFunzione_internal = False

                        Else

                            ErroreFunzione_internal = True

                        End If

                        ' As in the first variant, success codes are also turned into their
                        ' description. Only -1 and -2 keep the text read from @StringaErrore.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then

                            StringaErrore_internal = StringaDescrizioneErrore35( _
                                                     NomeComando_internal, _
                                                     CType(NumeroErrore_internal, CodiciErrore35))

                        End If

                    End If

                End If

            End If

            ' Closed on every path past a successful open, as in the first variant.
            ConnessioneSQL.Close()

        Else

            ' Connection failure: the exception message is already stored, and
            ' NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True

        End If

    End Sub
    ' ''   SPChiamataMiaModificaSupportoInterno

End Class
