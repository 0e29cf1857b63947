' Runs the stored procedures that Schema_internal maps to the codes
' SPChiamataMiaModificaSupportoEsterno and SPChiamataAnnulla, each through the same guarded
' sequence on a new SqlConnection: open it, check in sysobjects that the procedure exists under
' dbo, bind the output pair @Ritorno/@StringaErrore and the inputs, execute, then turn the outcome
' into a result. Results are not returned. They are left in the shared instance fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which each call
' resets at its start and overwrites, so a caller must read them straight after the call. The
' _ASYNC methods start the command with BeginExecuteNonQuery, wait through an SP helper built from
' ConnectionTimeOut_internal, and cancel when the wait runs out. The synchronous method calls
' ExecuteNonQuery directly. A positive @Ritorno counts as success and zero or negative as failure,
' and the local codes 1001, -1 and -1002 mark failures found on the client side.
Partial Public Class SP35

    ''' <summary>
    ''' Binds each argument to the procedure parameter of the same name and leaves the outcome in
    ''' the shared _internal fields. AsyncQueryTimeOut_internal and SleepThreadTimeOut_internal must
    ''' be set before the call, because the wait below reads them.
    ''' </summary>
    Friend Sub SPChiamataMiaModificaSupportoEsterno350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                      ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, _
                                                      ByVal NumeroChiamata As Integer, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, _
                                                      ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, _
                                                      ByVal DataScadenzaAttività As Date, ByVal PercentualeCompletamento As Byte, _
                                                      ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        Dim SPInterno As SP
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean
        Dim IAsyncResultSQL As System.IAsyncResult
        ' The SP helper is used only to wait on and to cancel the asynchronous command; nothing
        ' else is called on it here.
        SPInterno = New SP(ConnectionTimeOut_internal)
        ' The procedure name comes from the schema map rather than a literal, so the existence
        ' check and the command both use whatever name Schema_internal holds for this code.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaModificaSupportoEsterno).NomeOggetto
        ' The fields are reset before any work so that a failure at any later step starts from a
        ' known state; NumeroErrore_internal stays 0 if the connection itself fails.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' The connection string is built by StringaConnessioneAsincrona, not by the
        ' StringaConnessione used in the synchronous SPChiamataAnnulla350, because this connection
        ' runs BeginExecuteNonQuery.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            ' An open failure sets only the local flag and the message; ErroreFunzione_internal is
            ' set in the Else branch at the end of the method.
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If ErroreConnessione = False Then
            ' object_id resolves the dbo-qualified name to an id, or to NULL when no such object
            ' exists, so the query returns a row only when the procedure is present in this
            ' database.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is passed as a parameter, not spliced into the SQL text, and the brackets
            ' quote it: a name X is sent as [dbo].[X].
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' A failure here skips the procedure call but still reaches ConnessioneSQL.Close
                ' below.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters; none of its columns is read.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' A missing procedure leaves NumeroErrore_internal at 0 with this resource
                        ' text, so the caller sees a failure with no procedure code.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure runs on the same connection,
                    ' because a connection without multiple active result sets allows only one
                    ' open reader at a time.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ' ComandoSQL is reused for the procedure call. The bare procedure name works
                    ' here because CommandType.StoredProcedure is set, unlike the bracketed form
                    ' used in the existence check.
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' @Ritorno is an Output parameter matched by name, so the procedure must
                    ' declare an output parameter called @Ritorno; the procedure's RETURN value
                    ' would need ParameterDirection.ReturnValue instead.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size. 4000 is the
                    ' largest non-max nvarchar length, so a longer message from the procedure is
                    ' cut to 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Parameters.Item finds the parameter just added, so this sets the same object
                    ' that ParametroSQL_internal already refers to.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Input is already the default direction, so these explicit settings change
                    ' nothing.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDFornitoreSupporto
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDContratto
                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDCopertura
                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDPriorità
                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An input nvarchar parameter with no Size takes its length from the value it
                    ' is given.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = CodiceChiamataEsterna
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SqlDbType.DateTime holds dates from the year 1753 onward; an earlier value,
                    ' such as an unset Date, makes the execute call throw, and that ends in the
                    ' 1001 branch below.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = DataScadenzaAttività
                    NomeParametroSQL_internal = "@PercentualeCompletamento"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Byte and TinyInt both cover 0 to 255, so every Byte value fits.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = PercentualeCompletamento
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' The command only starts here; BeginExecuteNonQuery returns at once, and
                        ' failures raised while sending it, such as a parameter value out of
                        ' range, give code 1001.
                        IAsyncResultSQL = ComandoSQL.BeginExecuteNonQuery()
                    Catch Errore As Exception
                        'errore esecuzione BeginExecuteNonQuery
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        ' CShort narrows the Integer timeout, so a value above 32767 throws
                        ' OverflowException here, outside any Try. When the wait returns False,
                        ' the call is cancelled and ends with code -1002 and the timeout message.
                        If SPInterno.AttendiRitardoQueryAsincrona(IAsyncResultSQL, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
                            Try
                                ' Server errors raised while the procedure runs come out here as
                                ' exceptions and get the same code 1001 as a failed start, so the
                                ' code alone does not show which step failed.
                                ComandoSQL.EndExecuteNonQuery(IAsyncResultSQL)
                            Catch Errore As Exception
                                'errore end execute
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Errore.Message
                            End Try
                            If ErroreFunzione_internal = False Then
                                Try
                                    ' Output values are filled in only after EndExecuteNonQuery,
                                    ' which is why they are read here. A failed conversion sets
                                    ' -1, but its message is always overwritten by the next step,
                                    ' which stores either @StringaErrore or an empty string.
                                    NumeroErrore_internal = CType(ComandoSQL.Parameters.Item("@Ritorno").Value, Integer)
                                Catch Errore As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Errore.Message
                                End Try
                                Try
                                    StringaErrore_internal = CType(ComandoSQL.Parameters.Item("@StringaErrore").Value, String)
                                Catch Errore As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' Cases: @Ritorno 3 gives success and keeps the procedure's
                                ' message; @Ritorno 0 or -5 gives failure, and the message is
                                ' replaced by the lookup below; -1 and -2 give failure and keep
                                ' the message already stored.
                                If NumeroErrore_internal > 0 Then
                                    ' conferma errore
                                    ErroreFunzione_internal = False
                                Else
                                    ' errore vero e proprio
                                    ErroreFunzione_internal = True
                                    ' -1 comes from the conversion failure above, and -2 is not
                                    ' set anywhere in this method, so it can only come from the
                                    ' procedure; both keep the text already in
                                    ' StringaErrore_internal.
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        ' CType to CodiciErrore35 does not check that the number
                                        ' is a defined member of the enum, so the lookup receives
                                        ' whatever integer the procedure returned.
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                    End If
                                End If
                            End If
                        Else
                            ' The running command is cancelled before the flags are set.
                            ' EndExecuteNonQuery is not called on this path, and control then
                            ' falls through to close the connection.
                            SPInterno.AnnullaQueryAsincrona(ComandoSQL, IAsyncResultSQL)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Closing here covers every path that ends normally after a successful open, including
            ' the timeout and the missing-procedure outcomes.
            ConnessioneSQL.Close()
        Else
            ' The message was already stored when Open failed. NumeroErrore_internal stays at 0,
            ' so callers must test the flag, not the number, to detect this case.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Synchronous counterpart of SPChiamataAnnulla350_ASYNC with the same parameter binding. It
    ''' blocks in ExecuteNonQuery, so the limit is the command's default CommandTimeout, not
    ''' AsyncQueryTimeOut_internal, and it has no -1002 outcome.
    ''' </summary>
    Friend Sub SPChiamataAnnulla350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                                          ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, _
                                          ByVal NumeroChiamata As Integer, ByVal SwIgnoraScadenzaTempo As Boolean, _
                                          ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAnnulla).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean
        ' StringaConnessione is used here because a blocking ExecuteNonQuery needs no asynchronous
        ' connection string.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If ErroreConnessione = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' This is the same existence check as in the asynchronous methods: a row comes back
            ' only if the bracketed dbo name resolves to an object.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed so that the procedure command can run on this
                    ' connection.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try
                If ErroreFunzione_internal = False Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' As in the other methods, @Ritorno is an output parameter matched by name,
                    ' not the procedure's RETURN value.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The explicit Size is required for the nvarchar output, and messages longer
                    ' than 4000 characters are truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@SwIgnoraScadenzaTempo"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' This flag goes only to this procedure; the update method has no equivalent
                    ' parameter.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwIgnoraScadenzaTempo
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' Blocks until the procedure ends; a server error or a command timeout
                        ' arrives as an exception and becomes code 1001.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' The output values are read only after ExecuteNonQuery has returned.
                            ' The -1 message set on a failed conversion is always overwritten by
                            ' the @StringaErrore step that follows.
                            NumeroErrore_internal = CType(ComandoSQL.Parameters.Item("@Ritorno").Value, Integer)
                        Catch Errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Errore.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(ComandoSQL.Parameters.Item("@StringaErrore").Value, String)
                        Catch Errore As Exception
                            StringaErrore_internal = ""
                        End Try
                        If NumeroErrore_internal > 0 Then
                            ' conferma errore
                            ErroreFunzione_internal = False
                        Else
                            ' errore vero e proprio
                            ErroreFunzione_internal = True
                        End If
                        ' This check sits outside the If above, so unlike in the asynchronous
                        ' methods it also runs on success. For example, @Ritorno 3 sets
                        ' ErroreFunzione_internal to False, but the message is replaced by
                        ' StringaDescrizioneErrore35's text for code 3; only -1 and -2 keep the
                        ' stored text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Closes the connection on every normal path after a successful open.
            ConnessioneSQL.Close()
        Else
            ' NumeroErrore_internal stays 0 here, so only the flag shows that the connection
            ' failed.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Asynchronous form of SPChiamataAnnulla350 with the same parameters. It differs by starting
    ''' the command with BeginExecuteNonQuery, waiting at most AsyncQueryTimeOut_internal through
    ''' the SP helper, and cancelling with code -1002 when the wait runs out.
    ''' </summary>
    Friend Sub SPChiamataAnnulla350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                                          ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, _
                                          ByVal NumeroChiamata As Integer, ByVal SwIgnoraScadenzaTempo As Boolean, _
                                          ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        Dim SPInterno As SP
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean
        Dim IAsyncResultSQL As System.IAsyncResult
        ' The helper is created before the connection and is used only for the wait and the
        ' cancel.
        SPInterno = New SP(ConnectionTimeOut_internal)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAnnulla).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' The asynchronous connection string is needed because this connection runs
        ' BeginExecuteNonQuery.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If ErroreConnessione = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The existence check passes only when the bracketed dbo name resolves to an object.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure command runs on this
                    ' connection.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try
                If ErroreFunzione_internal = False Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The nvarchar output needs an explicit Size; messages longer than 4000
                    ' characters are truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@SwIgnoraScadenzaTempo"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwIgnoraScadenzaTempo
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' BeginExecuteNonQuery returns at once; an exception while starting the
                        ' command gives code 1001.
                        IAsyncResultSQL = ComandoSQL.BeginExecuteNonQuery()
                    Catch Errore As Exception
                        'errore esecuzione BeginExecuteNonQuery
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        ' This is the same wait as in
                        ' SPChiamataMiaModificaSupportoEsterno350_ASYNC, including the narrowing
                        ' of the timeout to Short. On True the command is finished below, and on
                        ' False it is cancelled.
                        If SPInterno.AttendiRitardoQueryAsincrona(IAsyncResultSQL, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
                            Try
                                ' Server-side errors from the procedure come out here as
                                ' exceptions and share code 1001 with a failed start.
                                ComandoSQL.EndExecuteNonQuery(IAsyncResultSQL)
                            Catch Errore As Exception
                                'errore end execute
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Errore.Message
                            End Try
                            If ErroreFunzione_internal = False Then
                                Try
                                    ' The output parameters hold values only after
                                    ' EndExecuteNonQuery; the -1 message is overwritten by the
                                    ' @StringaErrore step that follows.
                                    NumeroErrore_internal = CType(ComandoSQL.Parameters.Item("@Ritorno").Value, Integer)
                                Catch Errore As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Errore.Message
                                End Try
                                Try
                                    StringaErrore_internal = CType(ComandoSQL.Parameters.Item("@StringaErrore").Value, String)
                                Catch Errore As Exception
                                    StringaErrore_internal = ""
                                End Try
                                If NumeroErrore_internal > 0 Then
                                    ' conferma errore
                                    ErroreFunzione_internal = False
                                Else
                                    ' errore vero e proprio
                                    ErroreFunzione_internal = True
                                    ' Only failures with codes other than -1 and -2 get the
                                    ' StringaDescrizioneErrore35 text; a positive @Ritorno keeps
                                    ' the procedure's own message here, unlike in the synchronous
                                    ' method.
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                    End If
                                End If
                            End If
                        Else
                            ' The command is cancelled without calling EndExecuteNonQuery, and the
                            ' connection is then closed below.
                            SPInterno.AnnullaQueryAsincrona(ComandoSQL, IAsyncResultSQL)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Closes the connection on every normal path after a successful open, including the
            ' timeout.
            ConnessioneSQL.Close()
        Else
            ' The Open failure message is already stored, and NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class
