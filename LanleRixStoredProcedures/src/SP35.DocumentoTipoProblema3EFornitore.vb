' Calls four stored procedures, each looked up by a CodiceOggetto35 code: two delete or rename a
' document keyed by organization, three problem-type keys and a document key, and two
' create/modify or delete a document keyed by organization, supplier and document. Every method
' follows the same path. It resolves the procedure name from Schema_internal and opens its own
' connection. It checks in Sysobjects that the procedure exists, binds the @Ritorno and
' @StringaErrore outputs and the inputs, executes, and turns the return code into a message.
' Nothing is returned: callers read ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal after the call, before another call on the same instance overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35

    ''' <summary>
    ''' Runs the procedure for SPDocumentoTipoProblema3Elimina with the organization, the three
    ''' problem-type keys and the document key. SwTestaDirittiEsecuzione is passed through unchanged
    ''' as a bit, so whether execution rights are tested is decided inside the procedure, not here.
    ''' </summary>
    Friend Sub SPDocumentoTipoProblema3Elimina350( _
                                                              ByVal NomeServer As String, _
                                                              ByVal NomeDataBase As String, _
                                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                              ByVal SIDOrganizzazione As Guid, _
                                                              ByVal SIDTipoProblema1 As Guid, _
                                                              ByVal SIDTipoProblema2 As Guid, _
                                                              ByVal SIDTipoProblema3 As Guid, _
                                                              ByVal SIDDocumento As Guid)

        ' The name is resolved on every call from Schema_internal, so the procedure actually run
        ' depends on the schema map held by this instance. The same name then feeds the existence
        ' check, the command text and the error-description lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoTipoProblema3Elimina).NomeOggetto

        ' These are reset before anything can fail, so a flag or code left by an earlier call on
        ' the same instance never leaks into this result. StringaErrore_internal needs no reset
        ' because every exit path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Connessione al DataBase - INIZIO

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, _
                                                                   NomeDataBase))
        ' A failed Open jumps to ErroreConnessioneDataBase, which bypasses the Close at
        ' UscitaDallaFunzione. On that path NumeroErrore_internal stays 0 and only the flag and
        ' the exception text are set.
        Try
            ConnessioneSQL.Open()
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ExceptionSQL.Message
            GoTo ErroreConnessioneDataBase
        End Try

        'Connessione al DataBase - FINE


        'Controllo se la stored procedure è disponibile  - INIZIO

        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id returns NULL for an unknown name, so the query returns no rows when the
        ' procedure is absent. Because the name is wrapped in [dbo].[...], only the dbo schema is
        ' searched.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            ' From here on, failures jump to UscitaDallaFunzione rather than
            ' ErroreConnessioneDataBase, so the already opened connection still gets closed.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()

        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try

        With TabellaSQL_internal
            ' Only the presence of a row matters; no column is read. For example, if the procedure
            ' is missing, ErroreFunzione_internal becomes True, the localized 'not available for
            ' this version' text is stored and NumeroErrore_internal stays 0.
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader has to be closed before the same connection runs the stored procedure.
            ' Without multiple active result sets, a connection accepts only one open reader at a
            ' time.
            .Close()
        End With

        If ErroreFunzione_internal Then
            GoTo UscitaDallaFunzione
        End If

        'Controllo se la stored procedure è disponibile  - FINE

        'Apro la stored procedure - INIZIO
        Try
            ' A new SqlCommand replaces the Sysobjects query, so its @NomeOggetto parameter is not
            ' carried into the stored-procedure call.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure

        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try
        'Apro la stored procedure - FINE

        'Valorizzo i parametri della stored procedure - INIZIO

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' @Ritorno carries the procedure's result code and is read back after execution; the 0 set
        ' here is only an initial value.
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' An output NVarChar needs an explicit Size. With the empty initial value, ADO.NET would
        ' infer a size of 0 and refuse to execute. Text returned by the procedure is limited to
        ' 4000 characters.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' With CommandType.StoredProcedure, SqlClient sends parameters by name, so the order of
        ' these Add calls need not follow the procedure's declaration, but every name must match
        ' it.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDTipoProblema1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

        NomeParametroSQL_internal = "@SIDTipoProblema2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

        NomeParametroSQL_internal = "@SIDTipoProblema3"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

        NomeParametroSQL_internal = "@SIDDocumento"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

        'Valorizzo i parametri della stored procedure - FINE


        'Eseguo la store procedure - INIZIO
        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            ' 1001 marks an exception from the call itself. The jump skips both output reads and
            ' the description lookup, so StringaErrore_internal keeps the exception text and
            ' ErroreFunzione_internal stays True.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try
        'Eseguo la store procedure - FINE

        'Leggo il parametro di ritorno - INIZIO
        Try
            ' If the output value cannot be read or converted, -1 is stored. The exception text
            ' assigned in the Catch is then replaced by the @StringaErrore read that follows.
            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value

        Catch ExceptionSQL As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        'Leggo il parametro di ritorno - FINE

        'Leggo il parametro Stringa Errore - INIZIO

        Try
            ' If this read fails, StringaErrore_internal becomes an empty string rather than the
            ' exception propagating.
            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ""
        End Try

        'Leggo il parametro Stringa Errore - FINE

        If NumeroErrore_internal > 0 Then
            ' Only a positive return code counts as success; zero or any negative code sets the
            ' error flag. For example, @Ritorno = 1 gives False, while @Ritorno = 0 or -3 gives
            ' True.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' For every code except -1 and -2, the text read from @StringaErrore is replaced by
        ' StringaDescrizioneErrore35's description for this procedure name and code, and that
        ' includes success codes. For example, @Ritorno = 5 is cast to CodiciErrore35 and
        ' described, while @Ritorno = -2 keeps the procedure's own @StringaErrore text.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then

            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

        End If

UscitaDallaFunzione:

        ' Every path after a successful Open ends here, so the connection is closed whatever the
        ' outcome.
        ConnessioneSQL.Close()

        Exit Sub

ErroreConnessioneDataBase:

        ' Reached only when Open failed; the message was already stored in that Catch.
        ErroreFunzione_internal = True

        Exit Sub

    End Sub

    ''' <summary>
    ''' Same flow as SPDocumentoTipoProblema3Elimina350, but resolves
    ''' SPDocumentoTipoProblema3ModificaNome and sends NomeDocumento after the same five keys. The
    ''' caller again sees only the shared result fields.
    ''' </summary>
    Friend Sub SPDocumentoTipoProblema3ModificaNome350( _
                                                                  ByVal NomeServer As String, _
                                                                  ByVal NomeDataBase As String, _
                                                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                  ByVal SIDOrganizzazione As Guid, _
                                                                  ByVal SIDTipoProblema1 As Guid, _
                                                                  ByVal SIDTipoProblema2 As Guid, _
                                                                  ByVal SIDTipoProblema3 As Guid, _
                                                                  ByVal SIDDocumento As Guid, _
                                                                  ByVal NomeDocumento As String)

        ' Schema_internal must map this code, since every later step uses the name resolved here.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoTipoProblema3ModificaNome).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Connessione al DataBase - INIZIO

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, _
                                                                   NomeDataBase))
        Try
            ' As in the delete method, a failed Open skips Close and leaves NumeroErrore_internal
            ' at 0.
            ConnessioneSQL.Open()
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ExceptionSQL.Message
            GoTo ErroreConnessioneDataBase
        End Try

        'Connessione al DataBase - FINE


        'Controllo se la stored procedure è disponibile  - INIZIO

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The availability check runs before any parameter is built, so a database missing this
        ' procedure never receives the call.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()

        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try

        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closing the reader here frees the connection for the ExecuteNonQuery below.
            .Close()
        End With

        If ErroreFunzione_internal Then
            GoTo UscitaDallaFunzione
        End If

        'Controllo se la stored procedure è disponibile  - FINE

        'Apro la stored procedure - INIZIO
        Try
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure

        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try
        'Apro la stored procedure - FINE

        'Valorizzo i parametri della stored procedure - INIZIO

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' The output direction is what lets the procedure's return code be read back from the same
        ' parameter after execution.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDTipoProblema1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

        NomeParametroSQL_internal = "@SIDTipoProblema2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

        NomeParametroSQL_internal = "@SIDTipoProblema3"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

        NomeParametroSQL_internal = "@SIDDocumento"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

        NomeParametroSQL_internal = "@NomeDocumento"
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' @NomeDocumento is bound as VarChar without a Size, so its length is taken from the value
        ' and the text is sent as non-Unicode, unlike the NVarChar @StringaErrore.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

        'Valorizzo i parametri della stored procedure - FINE


        'Eseguo la store procedure - INIZIO
        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            ' As before, 1001 here means the call itself threw, not a code returned by the
            ' procedure.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try
        'Eseguo la store procedure - FINE

        'Leggo il parametro di ritorno - INIZIO
        Try
            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value

        Catch ExceptionSQL As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        'Leggo il parametro di ritorno - FINE

        'Leggo il parametro Stringa Errore - INIZIO

        Try
            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ""
        End Try

        'Leggo il parametro Stringa Errore - FINE

        If NumeroErrore_internal > 0 Then
            ' A positive @Ritorno counts as success; the description lookup below still overwrites
            ' the message for it.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then

            ' For example, @Ritorno = -1 can only come from the failed read above, and -2 from the
            ' procedure; both keep their raw text instead of the lookup.
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

        End If

UscitaDallaFunzione:

        ConnessioneSQL.Close()

        Exit Sub

ErroreConnessioneDataBase:

        ErroreFunzione_internal = True

        Exit Sub

    End Sub

    ''' <summary>
    ''' Calls the procedure resolved from SPDocumentoFornitoreCreaOModifica with the organization,
    ''' supplier and document keys, the document name, a link flag and the document bytes. Whether a
    ''' row is created or updated is decided inside the procedure, since this method sends the same
    ''' parameters either way.
    ''' </summary>
    Friend Sub SPDocumentoFornitoreCreaOModifica350( _
                                                    ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDFornitore As Guid, _
                                                    ByVal SIDDocumento As Guid, _
                                                    ByVal NomeDocumento As String, _
                                                    ByVal IsLink As Boolean, _
                                                    ByVal ImageDocumento() As Byte)

        ' The resolved name is also the key passed to StringaDescrizioneErrore35, so error texts
        ' follow whatever name the schema map returns.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoFornitoreCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Connessione al DataBase - INIZIO

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, _
                                                                   NomeDataBase))
        Try
            ' A connection failure leaves ErroreFunzione_internal True with NumeroErrore_internal
            ' still 0, which distinguishes it from the 1001 execution failure.
            ConnessioneSQL.Open()
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ExceptionSQL.Message
            GoTo ErroreConnessioneDataBase
        End Try

        'Connessione al DataBase - FINE


        'Controllo se la stored procedure è disponibile  - INIZIO

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The name is sent as an NVarChar parameter rather than concatenated into the query text.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()

        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try

        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                ' The resource text is the only message on this path; NumeroErrore_internal stays
                ' 0 because nothing was executed.
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With

        If ErroreFunzione_internal Then
            GoTo UscitaDallaFunzione
        End If

        'Controllo se la stored procedure è disponibile  - FINE

        'Apro la stored procedure - INIZIO
        Try
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ' Setting StoredProcedure makes the command text be treated as a procedure name, with
            ' the parameters below sent as its arguments.
            ComandoSQL.CommandType = CommandType.StoredProcedure

        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try
        'Apro la stored procedure - FINE

        'Valorizzo i parametri della stored procedure - INIZIO

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' @SIDFornitore takes the place of the three problem-type keys used by the first two
        ' methods.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        NomeParametroSQL_internal = "@SIDDocumento"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

        NomeParametroSQL_internal = "@NomeDocumento"
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

        NomeParametroSQL_internal = "@IsLink"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' IsLink is passed unchanged as a bit. How the procedure treats ImageDocumento when IsLink
        ' is True is decided by the procedure.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IsLink

        NomeParametroSQL_internal = "@ImageDocumento"
        TipoParametroSQL_internal = SqlDbType.Image
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The whole byte array is sent in a single Image parameter, with its size taken from the
        ' array length.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

        'Valorizzo i parametri della stored procedure - FINE


        'Eseguo la store procedure - INIZIO
        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            ' On this path the output parameters are never read.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try
        'Eseguo la store procedure - FINE

        'Leggo il parametro di ritorno - INIZIO
        Try
            ' On success this holds the procedure's own code, which then decides both the flag and
            ' the described message.
            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value

        Catch ExceptionSQL As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        'Leggo il parametro di ritorno - FINE

        'Leggo il parametro Stringa Errore - INIZIO

        Try
            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ""
        End Try

        'Leggo il parametro Stringa Errore - FINE

        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then

            ' CType maps the integer onto CodiciErrore35 without checking that the value is a
            ' defined member, so any code the procedure returns reaches the lookup.
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

        End If

UscitaDallaFunzione:

        ' The reader was already closed, so closing the connection here releases everything this
        ' method opened.
        ConnessioneSQL.Close()

        Exit Sub

ErroreConnessioneDataBase:

        ErroreFunzione_internal = True

        Exit Sub

    End Sub

    ''' <summary>
    ''' Same pattern as SPDocumentoFornitoreCreaOModifica350, sending only the organization,
    ''' supplier and document keys to the procedure resolved from SPDocumentoFornitoreElimina.
    ''' </summary>
    Friend Sub SPDocumentoFornitoreElimina350( _
                                                       ByVal NomeServer As String, _
                                                       ByVal NomeDataBase As String, _
                                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                       ByVal SIDOrganizzazione As Guid, _
                                                       ByVal SIDFornitore As Guid, _
                                                       ByVal SIDDocumento As Guid)

        ' A code the schema map cannot resolve fails here, before any connection is opened.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoFornitoreElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Connessione al DataBase - INIZIO

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, _
                                                                   NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ExceptionSQL.Message
            GoTo ErroreConnessioneDataBase
        End Try

        'Connessione al DataBase - FINE


        'Controllo se la stored procedure è disponibile  - INIZIO

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The Sysobjects query and the procedure call share one connection, so the check reflects
        ' the database the call will run against.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()

        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try

        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                ' Callers can tell this case apart only by ErroreFunzione_internal True with
                ' NumeroErrore_internal 0 and this resource text.
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With

        If ErroreFunzione_internal Then
            GoTo UscitaDallaFunzione
        End If

        'Controllo se la stored procedure è disponibile  - FINE

        'Apro la stored procedure - INIZIO
        Try
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure

        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try
        'Apro la stored procedure - FINE

        'Valorizzo i parametri della stored procedure - INIZIO

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' The output value replaces the initial 0 only after ExecuteNonQuery returns.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        NomeParametroSQL_internal = "@SIDDocumento"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The document key is the last input; this procedure takes no name or content.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

        'Valorizzo i parametri della stored procedure - FINE


        'Eseguo la store procedure - INIZIO
        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            ' The exception message stays as the result text, because the jump bypasses the
            ' description lookup.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ExceptionSQL.Message
            GoTo UscitaDallaFunzione
        End Try
        'Eseguo la store procedure - FINE

        'Leggo il parametro di ritorno - INIZIO
        Try
            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value

        Catch ExceptionSQL As Exception
            ' -1 is also excluded from the description lookup, so the text read from
            ' @StringaErrore next is what the caller receives.
            NumeroErrore_internal = -1
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        'Leggo il parametro di ritorno - FINE

        'Leggo il parametro Stringa Errore - INIZIO

        Try
            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ""
        End Try

        'Leggo il parametro Stringa Errore - FINE

        If NumeroErrore_internal > 0 Then
            ' For example, @Ritorno = 2 gives ErroreFunzione_internal False and a message from
            ' StringaDescrizioneErrore35 for code 2.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then

            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

        End If

UscitaDallaFunzione:

        ' Close also runs after the procedure reports an error code, since only a failed Open
        ' bypasses this label.
        ConnessioneSQL.Close()

        Exit Sub

ErroreConnessioneDataBase:

        ErroreFunzione_internal = True

        Exit Sub

    End Sub

End Class
