' Wraps five SQL Server stored procedures, each in a Friend Sub of the partial class SP35, and
' every Sub follows the same sequence. It resolves the procedure name from Schema_internal by its
' CodiceOggetto35 code, opens a connection built by StringaConnessione, confirms through
' sysobjects that the procedure exists under dbo, then calls it with typed parameters. Results are
' not returned but left in class fields shared by all the methods: ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which the caller reads after the call and the
' next call overwrites. Four of the procedures report through @Ritorno and @StringaErrore outputs,
' and only a positive @Ritorno counts as success. The configuration reader instead returns two
' values through ByRef arguments.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " Variabili interne "

#End Region

    Friend Sub SPQueryRentadorFlag3ComponenteElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDQGFlag3 As System.Guid, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFlag3 As System.Guid)

        ' The name comes from the schema table rather than a literal, so both the existence check
        ' and the call below use whatever name the schema maps this code to.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag3ComponenteElimina).NomeOggetto

        ' Reset on every call because these fields are shared across the class and still hold the
        ' outcome of the previous call.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        ' Each call builds and opens its own connection; nothing is reused between calls.
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim Errore As Boolean

        ' An open failure is kept in the local Errore flag, not in ErroreFunzione_internal, so
        ' every later step is skipped and the final Else turns it into ErroreFunzione_internal =
        ' True with the exception text already stored.
        Try
            ConnessioneSQL.Open()
        Catch Ex As Exception
            Errore = True
            StringaErrore_internal = Ex.Message
        End Try

        If Errore = False Then

            ' object_id returns NULL for a name with no matching object, so this query yields no
            ' rows when the procedure is absent; wrapping the name as [dbo].[name] limits the
            ' check to the dbo schema.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is passed as a parameter value, not concatenated into the SQL text, so
            ' brackets or quotes in it cannot change the query.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal

                    ' HasRows is the only test. A missing procedure becomes an ordinary error with
                    ' a localized message instead of a SQL exception from the call below.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the next command runs on this connection,
                    ' because SqlClient allows only one open reader per connection unless multiple
                    ' active result sets are enabled.
                    .Close()

                End With

            End If

            If ErroreFunzione_internal = False Then

                Try
                    ' ComandoSQL is replaced by a stored-procedure command whose text is the bare
                    ' name, without the [dbo] prefix used in the check.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then

					' @Ritorno and @StringaErrore are outputs through which the procedure reports
					' its result code and message; both are read back by name after execution.
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' SqlClient needs an explicit Size for a variable-length output parameter;
					' 4000 caps the returned message at 4000 characters.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output
					' SqlClient binds stored-procedure parameters by name, not position, so these
					' names must match the procedure's declared parameters exactly.
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
					NomeParametroSQL_internal = "@SIDQGFlag3"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag3
					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
					NomeParametroSQL_internal = "@SIDFlag3"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag3
                    Try
                        ' ExecuteNonQuery is enough because only the output parameters matter, and
                        ' they are filled once the call completes.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        ' Because ErroreFunzione_internal is now True, the block below is skipped
                        ' and the exception text, not a looked-up description, stays in
                        ' StringaErrore_internal.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        Try
							' The Object Value is converted to Integer at run time; a DBNull or
							' non-numeric value throws, and the code falls back to -1.
							NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try

                        Try
							' Whatever this reads replaces the exception text saved just above.
							' After a failed @Ritorno read, the message therefore comes from
							' @StringaErrore, or is empty if this read fails too.
							StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' Success means a strictly positive code: @Ritorno = 1 leaves
                        ' ErroreFunzione_internal False, while 0 or -5 sets it True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Only -1 and -2 keep the text returned in @StringaErrore. Any other code,
                        ' positive success codes included, is replaced by the description
                        ' StringaDescrizioneErrore35 gives for this procedure and code: @Ritorno =
                        ' 3 yields the lookup text, @Ritorno = -2 keeps the procedure's own
                        ' message.
                        If NumeroErrore_internal <> -1 _
                            And NumeroErrore_internal <> -2 Then 'E' un errore Personalizzato

                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ' Reached whenever Open succeeded, because the missing-procedure and failed-execution
            ' cases are caught and fall through to here.
            ConnessioneSQL.Close()

        Else
            ' Only an open failure lands here, so NumeroErrore_internal stays 0 and
            ' StringaErrore_internal holds the exception message from Open.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Calls the procedure registered under SPInAggiornamentoAttiva, sending only the
    ''' execution-rights switch. The check, call and result handling match
    ''' SPQueryRentadorFlag3ComponenteElimina350 step for step, so a change to that sequence has to
    ''' be repeated here.
    ''' </summary>
    Friend Sub SPInAggiornamentoAttiva350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean)

        ' A schema entry whose procedure is absent from the database surfaces later as the
        ' resource message, with NumeroErrore_internal left at 0.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPInAggiornamentoAttiva).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim Errore As Boolean

        Try
            ConnessioneSQL.Open()
        Catch Ex As Exception
            Errore = True
            StringaErrore_internal = Ex.Message
        End Try

        If Errore = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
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

                    ' Closed here for the same reason as in the first method: the stored-procedure
                    ' command below reuses this connection.
                    .Close()

                End With

            End If

            If ErroreFunzione_internal = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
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
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output
					' Apart from the two outputs, this Bit is the only parameter sent.
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        Try
							' The same -1 fallback applies if @Ritorno comes back as DBNull.
							NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try

                        Try
							StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' A zero or negative @Ritorno counts as failure here even though the call
                        ' itself completed without an exception.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' A positive success code also goes through the description lookup, so
                        ' StringaErrore_internal can hold text even when ErroreFunzione_internal
                        ' is False.
                        If NumeroErrore_internal <> -1 _
                            And NumeroErrore_internal <> -2 Then 'E' un errore Personalizzato

                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ' The connection is closed only on this branch; when Open failed there is nothing to
            ' close.
            ConnessioneSQL.Close()

        Else
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Calls the procedure under SPInAggiornamentoDisattiva with the same single Bit input as
    ''' SPInAggiornamentoAttiva350. The two methods differ only in the CodiceOggetto35 code, so the
    ''' result fields mean the same in both.
    ''' </summary>
    Friend Sub SPInAggiornamentoDisattiva350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPInAggiornamentoDisattiva).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim Errore As Boolean

        Try
            ConnessioneSQL.Open()
        Catch Ex As Exception
            Errore = True
            StringaErrore_internal = Ex.Message
        End Try

        If Errore = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The existence check reads the name just resolved into NomeComando_internal, so it
            ' must run after that assignment.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal

                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' On this path the localized message stays in StringaErrore_internal,
                        ' because the lookup that could replace it is never reached.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    .Close()

                End With

            End If

            If ErroreFunzione_internal = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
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
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output
					' The switch is passed through unchanged; what the procedure does with it is
					' decided on the server.
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        ' An execution failure sets 1001, and the block that reads the outputs is
                        ' skipped.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        Try
							NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try

                        Try
							StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' Same rule as the other status-returning methods: only a code above zero
                        ' clears the error flag.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If NumeroErrore_internal <> -1 _
                            And NumeroErrore_internal <> -2 Then 'E' un errore Personalizzato

                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ' Closing here also ends any work the procedure left open on this session.
            ConnessioneSQL.Close()

        Else
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Calls the procedure under SPConfigurazioneReimposta with the same parameters and result
    ''' rules as the two methods above.
    ''' </summary>
    Friend Sub SPConfigurazioneReimposta350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConfigurazioneReimposta).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim Errore As Boolean

        Try
            ConnessioneSQL.Open()
        Catch Ex As Exception
            Errore = True
            StringaErrore_internal = Ex.Message
        End Try

        If Errore = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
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

                    ' The reader is closed on both branches, found or not, before control moves
                    ' on.
                    .Close()

                End With

            End If

            If ErroreFunzione_internal = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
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
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    Try
                        ' Any SQL error raised by the procedure surfaces as an exception here and
                        ' becomes code 1001.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        Try
							' If this read fails, NumeroErrore_internal becomes -1 and the
							' description lookup below is skipped.
							NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try

                        Try
							StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For codes other than -1 and -2, the description looked up for
                        ' NomeComando_internal replaces the server text.
                        If NumeroErrore_internal <> -1 _
                            And NumeroErrore_internal <> -2 Then 'E' un errore Personalizzato

                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ConnessioneSQL.Close()

        Else
            ' The open-failure message set in the Catch above is what the caller sees.
            ErroreFunzione_internal = True
        End If

    End Sub

	Friend Sub SPLeggiConfigurazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByRef ConfigurazioneReale As ConfigurazioneLanleRix, ByRef ConfigurazioneEmulata As ConfigurazioneLanleRix)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPLeggiConfigurazione).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim Errore As Boolean

        Try
            ConnessioneSQL.Open()
        Catch Ex As Exception
            Errore = True
            StringaErrore_internal = Ex.Message
        End Try

        If Errore = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal

                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' When the procedure is missing, both ByRef arguments are returned
                        ' unchanged.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    .Close()

                End With

            End If

            If ErroreFunzione_internal = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then

					' Both parameters are Int outputs with no input value set; Int needs no Size.
					NomeParametroSQL_internal = "@ConfigurazioneReale"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@ConfigurazioneEmulata"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    Try
                        ' If this throws, NumeroErrore_internal becomes 1001 and the ByRef
                        ' arguments are left untouched.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        ' With no status output from the procedure, the code and message are set
                        ' to 0 and empty here, so a call that completes is always a success.
                        NumeroErrore_internal = 0
						StringaErrore_internal = ""
						' The Int output is converted to ConfigurazioneLanleRix when it is assigned
						' to the ByRef argument.
						ConfigurazioneReale = ComandoSQL.Parameters("@ConfigurazioneReale").Value
						ConfigurazioneEmulata = ComandoSQL.Parameters("@ConfigurazioneEmulata").Value

                        ' NumeroErrore_internal was just set to 0, so this branch picks False; the
                        ' >= 0 test differs from the other methods' > 0 because 0 is the success
                        ' code here.
                        If NumeroErrore_internal >= 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Excluding 0 means the success path skips the description lookup, and
                        ' StringaErrore_internal stays empty.
                        If NumeroErrore_internal <> -1 _
                            And NumeroErrore_internal <> -2 And NumeroErrore_internal <> 0 Then 'E' un errore Personalizzato

                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ' Closed only after both output values have been copied into the ByRef arguments.
            ConnessioneSQL.Close()

        Else
            ' The open-failure path leaves both ByRef arguments as the caller passed them.
            ErroreFunzione_internal = True
        End If

    End Sub

End Class
