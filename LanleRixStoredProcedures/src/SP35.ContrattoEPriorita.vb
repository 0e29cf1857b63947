' Runs three SQL Server stored procedures: create or modify a contract, delete a contract, and
' create or modify a priority under a contract. Each method follows the same sequence. It looks up
' the procedure name from Schema_internal, opens its own connection, checks that the procedure
' exists in sysobjects, binds two output parameters and the typed inputs, and executes. It then
' turns the return code into a local error description. Nothing is returned; the outcome is left
' in the shared fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which the caller must read before the next call on the same instance overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35

    'Variabili private per gestione errori

    'SP35.SPContrattoCreaOModifica
    Friend Sub SPContrattoCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal DescrizioneContratto As String, ByVal SwDisabled As Boolean, ByVal TipoContratto As Byte, ByVal DataScadenzaContratto As Date, ByVal NumeroTicketMax As Integer, ByVal ConsentiSospensioneChiamate As Boolean, ByVal ConsentiChiamateDipendenti As Boolean, ByVal ConsentiRiaperturaChiamate As Boolean, ByVal MinutiPerRiaperturaChiamataUtente As Short, ByVal ConsentiAnnullamentoChiamate As Boolean, ByVal MinutiPerAnnullamentoChiamataUtente As Short, ByVal ConsentiLavorazioneChiamateMultipla As Boolean, ByVal ConsentiInserimentoManualeMinutiLavorati As Boolean, ByVal ConsentiInserimentoManualeMinutiLavoratiMinutiMax As Short, ByVal ConsentiValutazioneChiamate As Boolean, ByVal MinutiPerValutazioneChiamataUtente As Short, ByVal NoteContratto As String, ByVal DescrizionePrioritàPredefinita As String, ByVal DescrizioneCoperturaPredefinita As String)

        'Variabili locali
        Dim ConnessioneSQL As SqlConnection
        ' Tracks only whether the connection failed to open, kept apart from
        ' ErroreFunzione_internal so the open failure can skip every later step and land in the
        ' final Else branch.
        Dim ErroreLocale As Boolean
        Dim ComandoSQL As SqlCommand

        'Identificazione comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPContrattoCreaOModifica).NomeOggetto

        'Inizializzazione variabili standard
        ErroreFunzione_internal = False
        ' Reset on entry so the flag and code left by an earlier call on this instance do not leak
        ' into this call's result; StringaErrore_internal is not reset here and is overwritten by
        ' whichever step runs.
        NumeroErrore_internal = 0

        'Apertura connessione
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Starts as no error; only the Catch below can set it.
        ErroreLocale = False
        Try
            ' Fails for an unreachable server, a missing database or rejected credentials; the
            ' exception text becomes the error string and control goes straight to the Else at the
            ' end of the method.
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreLocale = True

            'Torna errore
            StringaErrore_internal = Errore.Message
        End Try

        ' Everything up to the Close call needs an open connection; with a failed open the method
        ' only raises the error flag.
        If Not ErroreLocale Then

            'Verifica esistenza oggetto nel DB
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not resolve, and id = NULL matches no
            ' row, so a missing procedure yields an empty result rather than an exception.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            'Creo il comando
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is wrapped as [dbo].[name], so only a procedure in the dbo schema is found;
            ' passing it as a parameter keeps the name out of the SQL text.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            ' A failure of the lookup query itself, such as a permission error on sysobjects, sets
            ' the error flag and skips the procedure call.
            Try
                'Leggo il valore di ritorno dall'esecuzione della query
                'che va a interrogare la tabella di sistema dove sono memorizzate tutte le stored procedure
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True

                'Torna errore
                StringaErrore_internal = Errore.Message
            End Try

            ' The reader is used only when ExecuteReader returned one; after a failed lookup there
            ' is nothing to inspect or close.
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters; no column of the sysobjects row is read.
                    If .HasRows Then
                        'Processa le tabelle
                        StringaErrore_internal = ""
                        ' Clears any text left in the shared error string by an earlier call, so a
                        ' later success starts from an empty message.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' An absent procedure is reported with this resource message and no error
                        ' number, leaving NumeroErrore_internal at 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the next command runs on the same
                    ' connection, because SqlClient allows one open reader per connection unless
                    ' multiple active result sets are enabled; leaving it open would make
                    ' ExecuteNonQuery throw.
                    .Close()
                End With
            End If

            ' Reached only when the procedure exists, so the parameter binding below never runs
            ' against a missing object.
            If Not ErroreFunzione_internal Then

                Try
                    'Creo il comando
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' With StoredProcedure the command text is just the procedure name and
                    ' parameters are matched by name, so the order they are added below need not
                    ' follow the procedure's declaration.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True

                    'Torna errore
                    StringaErrore_internal = Errore.Message
                End Try

                ' Creating the command is wrapped so that a failure here skips binding and
                ' execution but still reaches the Close call.
                If Not ErroreFunzione_internal Then

                    'Costruisco i parametri
                    'Parametro: @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' The procedure's result code comes back through this output parameter, not
                    ' through the RETURN value, and is read after execution.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' Output direction means SqlClient fills Value from the procedure after
                    ' ExecuteNonQuery completes.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'Parametro: @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size; 4000 is the
                    ' largest text the procedure can hand back through it, and longer text arrives
                    ' cut to that length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ' This text may be replaced later by the local description for the returned
                    ' code.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'Parametro: @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Every parameter from here on keeps the default Input direction and carries
                    ' one method argument under the same name.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'Parametro: @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The three identifiers are passed as they are; which of them the procedure
                    ' needs to find or create the contract is decided inside the procedure.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    'Parametro: @SIDFornitore
                    NomeParametroSQL_internal = "@SIDFornitore"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
                    'Parametro: @SIDContratto
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The same identifier is used whether the procedure creates a new contract or
                    ' updates an existing one; the choice between the two happens in the
                    ' procedure.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    'Parametro: @DescrizioneContratto
                    NomeParametroSQL_internal = "@DescrizioneContratto"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No Size is set, so SqlClient sizes the VarChar from the string's length; a
                    ' Nothing string leaves the value null, and SqlClient then omits the
                    ' parameter, so the procedure uses its declared default or rejects the call.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneContratto
                    'Parametro: @SwDisabled
                    NomeParametroSQL_internal = "@SwDisabled"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled
                    'Parametro: @TipoContratto
                    NomeParametroSQL_internal = "@TipoContratto"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Byte always fits TinyInt, whose range is exactly 0 to 255, so no
                    ' conversion can overflow here.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoContratto
                    'Parametro: @DataScadenzaContratto
                    NomeParametroSQL_internal = "@DataScadenzaContratto"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SQL datetime starts at 1 January 1753, so an earlier Date such as the
                    ' default value of the type makes ExecuteNonQuery throw, and that failure is
                    ' reported through the 1001 path below.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DataScadenzaContratto
                    'Parametro: @NumeroTicketMax
                    NomeParametroSQL_internal = "@NumeroTicketMax"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An Integer maps one to one onto SQL int.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroTicketMax
                    'Parametro: @ConsentiSospensioneChiamate
                    NomeParametroSQL_internal = "@ConsentiSospensioneChiamate"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ConsentiSospensioneChiamate
                    'Parametro: @ConsentiChiamateDipendenti
                    NomeParametroSQL_internal = "@ConsentiChiamateDipendenti"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ConsentiChiamateDipendenti
                    'Parametro: @ConsentiRiaperturaChiamate
                    NomeParametroSQL_internal = "@ConsentiRiaperturaChiamate"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ConsentiRiaperturaChiamate
                    'Parametro: @MinutiPerRiaperturaChiamataUtente
                    NomeParametroSQL_internal = "@MinutiPerRiaperturaChiamataUtente"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Short maps exactly onto SmallInt, so any value the caller can pass fits; its
                    ' meaning as minutes is enforced, if at all, by the procedure.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = MinutiPerRiaperturaChiamataUtente
                    'Parametro: @ConsentiAnnullamentoChiamate
                    NomeParametroSQL_internal = "@ConsentiAnnullamentoChiamate"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ConsentiAnnullamentoChiamate
                    'Parametro: @MinutiPerAnnullamentoChiamataUtente
                    NomeParametroSQL_internal = "@MinutiPerAnnullamentoChiamataUtente"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = MinutiPerAnnullamentoChiamataUtente
                    'Parametro: @ConsentiLavorazioneChiamateMultipla
                    NomeParametroSQL_internal = "@ConsentiLavorazioneChiamateMultipla"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ConsentiLavorazioneChiamateMultipla
                    'Parametro: @ConsentiInserimentoManualeMinutiLavorati
                    NomeParametroSQL_internal = "@ConsentiInserimentoManualeMinutiLavorati"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ConsentiInserimentoManualeMinutiLavorati
                    'Parametro: @ConsentiInserimentoManualeMinutiLavoratiMinutiMax
                    NomeParametroSQL_internal = "@ConsentiInserimentoManualeMinutiLavoratiMinutiMax"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Paired with the Bit flag above and sent independently; nothing here checks
                    ' that the two are consistent.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ConsentiInserimentoManualeMinutiLavoratiMinutiMax
                    'Parametro: @ConsentiValutazioneChiamate
                    NomeParametroSQL_internal = "@ConsentiValutazioneChiamate"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ConsentiValutazioneChiamate
                    'Parametro: @MinutiPerValutazioneChiamataUtente
                    NomeParametroSQL_internal = "@MinutiPerValutazioneChiamataUtente"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = MinutiPerValutazioneChiamataUtente
                    'Parametro: @NoteContratto
                    NomeParametroSQL_internal = "@NoteContratto"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Same sizing and Nothing handling as the other VarChar parameters.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteContratto
                    'Parametro: @DescrizionePrioritàPredefinita
                    NomeParametroSQL_internal = "@DescrizionePrioritàPredefinita"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The parameter name contains an accented character and must match the
                    ' procedure's declaration character for character, or SQL Server reports the
                    ' parameter as unexpected.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizionePrioritàPredefinita
                    'Parametro: @DescrizioneCoperturaPredefinita
                    NomeParametroSQL_internal = "@DescrizioneCoperturaPredefinita"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The default priority and coverage descriptions are passed with the contract,
                    ' so any rows they create are handled by the same procedure call.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneCoperturaPredefinita

                    ' Any error raised by SQL Server, a timeout or a value conversion failure
                    ' lands here, is marked with code 1001 and keeps the raw exception text,
                    ' because the translation step below runs only when execution succeeds.
                    Try
                        'Esegue il comando SQL
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        ' 1001 marks an execution failure, as distinct from a code returned by the
                        ' procedure.
                        NumeroErrore_internal = 1001

                        'Torna errore
                        StringaErrore_internal = Errore.Message
                    End Try

                    ' Output parameters hold meaningful values only after a successful execution,
                    ' so they are read only on this branch.
                    If Not ErroreFunzione_internal Then
                        Try
                            'Inizializza il valore di ritorno
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch Errore As Exception
                            ' -1 marks a return code that could not be read, and it is later
                            ' excluded from translation.
                            NumeroErrore_internal = -1

                            'Torna errore
                            StringaErrore_internal = Errore.Message
                        End Try

                        ' Runs even after the -1 case, so the exception text stored just above is
                        ' replaced by the procedure's own message when one came back.
                        Try
                            'Inizializza il valore di StringaErrore_internal
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch Errore As Exception
                            ' A message that cannot be converted to String, such as DBNull,
                            ' becomes empty rather than failing the call.
                            StringaErrore_internal = ""
                        End Try

                        ' Only a positive code counts as success; zero and negatives are errors.
                        ' For example, a returned 3 clears the flag, while 0 or -2 raises it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For any code other than -1 and -2 the procedure's text is replaced by
                        ' the local description looked up by procedure name and code. For example,
                        ' code 3 gets the fixed description for 3, while -2 keeps the message the
                        ' procedure sent back. And evaluates both comparisons, which is harmless
                        ' here.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            'Uso queste due righe al fine di poter andare ad leggere le descrizioni degli errori senza dover collegarsi a DB e altri server
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' Closed on every path that opened the connection, including a missing procedure and
            ' an execution failure.
            ConnessioneSQL.Close()
        Else
            ' The open failure leaves NumeroErrore_internal at 0 and the exception text from the
            ' Catch as the error string.
            ErroreFunzione_internal = True
            'Torna errore
        End If

    End Sub

    'SP35.SPContrattoElimina
    Friend Sub SPContrattoElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid)

        'Variabili locali
        Dim ConnessioneSQL As SqlConnection
        ' Same role as in the contract create method: it records only a failed Open.
        Dim ErroreLocale As Boolean
        ' Reused for the sysobjects lookup and then for the stored procedure call.
        Dim ComandoSQL As SqlCommand

        'Identificazione comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPContrattoElimina).NomeOggetto

        'Inizializzazione variabili standard
        ErroreFunzione_internal = False
        ' Cleared so that a code from a previous call on the instance is not reported for this
        ' deletion.
        NumeroErrore_internal = 0

        'Apertura connessione
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Starts as no error; only the Catch below can set it.
        ErroreLocale = False
        Try
            ' As in the create method, a failed open sends control to the final Else without
            ' touching the database.
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreLocale = True

            'Torna errore
            StringaErrore_internal = Errore.Message
        End Try

        ' Everything up to the Close call needs an open connection; a failed open skips it all.
        If Not ErroreLocale Then

            'Verifica esistenza oggetto nel DB
            StringaSQL_internal = "Select * from Sysobjects"
            ' Same existence test: an unknown name resolves to NULL and returns no row.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            'Creo il comando
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name comes from the schema entry for the delete procedure, looked up at the
            ' start of the method.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            ' A failed lookup query raises the error flag and skips the deletion.
            Try
                'Leggo il valore di ritorno dall'esecuzione della query
                'che va a interrogare la tabella di sistema dove sono memorizzate tutte le stored procedure
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Errore As Exception
                ' With the flag set, the reader and call steps below are skipped.
                ErroreFunzione_internal = True

                'Torna errore
                StringaErrore_internal = Errore.Message
            End Try

            ' The reader exists only when the query ran without an exception.
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only the presence of a row is tested; its columns are not read.
                    If .HasRows Then
                        'Processa le tabelle
                        StringaErrore_internal = ""
                        ' Clears any text left in the shared error string by an earlier call.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' Reports the missing procedure through the resource text with
                        ' NumeroErrore_internal still 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Must happen before the delete command runs on this connection, for the
                    ' single open reader reason noted in the create method.
                    .Close()
                End With
            End If

            ' The deletion is attempted only after the procedure was found.
            If Not ErroreFunzione_internal Then

                Try
                    'Creo il comando
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' Parameters are matched by name, not position.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True

                    'Torna errore
                    StringaErrore_internal = Errore.Message
                End Try

                ' Reached only when the command object was built without an exception.
                If Not ErroreFunzione_internal Then

                    'Costruisco i parametri
                    'Parametro: @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' The procedure reports its result code through this output, read once
                    ' execution ends.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' SqlClient fills Value from the procedure once ExecuteNonQuery completes.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'Parametro: @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The explicit size is required for this NVarChar output and caps the returned
                    ' message at 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ' This text may later be replaced by the local description for the returned
                    ' code.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'Parametro: @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Only the rights flag and the three identifiers are sent; the procedure must
                    ' locate the contract from them alone.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'Parametro: @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The organization identifier is passed as given by the caller.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    'Parametro: @SIDFornitore
                    NomeParametroSQL_internal = "@SIDFornitore"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The supplier identifier is passed as given by the caller.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
                    'Parametro: @SIDContratto
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The contract to delete; whether a missing contract is an error is decided by
                    ' the procedure through its return code.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto

                    ' A failure raised by SQL Server, for example when other rows still refer to
                    ' the contract, becomes code 1001 with the raw exception text.
                    Try
                        'Esegue il comando SQL
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ' Raised here, so the output parameter block below is skipped.
                        ErroreFunzione_internal = True
                        ' Fixed code for a failed execution, distinct from any code the procedure
                        ' returns.
                        NumeroErrore_internal = 1001

                        'Torna errore
                        StringaErrore_internal = Errore.Message
                    End Try

                    ' The outputs are read only after a successful execution.
                    If Not ErroreFunzione_internal Then
                        ' Reads the procedure's result code into the shared field.
                        Try
                            'Inizializza il valore di ritorno
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch Errore As Exception
                            ' A NULL @Ritorno cannot be converted to Integer and ends here as -1.
                            NumeroErrore_internal = -1

                            'Torna errore
                            StringaErrore_internal = Errore.Message
                        End Try

                        ' Overwrites the text from the -1 Catch whenever the procedure sent back a
                        ' message.
                        Try
                            'Inizializza il valore di StringaErrore_internal
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch Errore As Exception
                            ' An unconvertible message becomes empty instead of failing the
                            ' method.
                            StringaErrore_internal = ""
                        End Try

                        ' The same rule as in the create method: a positive code means the
                        ' deletion succeeded, and zero or less is an error.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ' Zero and negative codes raise the error flag.
                            ErroreFunzione_internal = True
                        End If

                        ' Translation follows the same rule; codes -1 and -2 keep the text already
                        ' in the error string.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            'Uso queste due righe al fine di poter andare ad leggere le descrizioni degli errori senza dover collegarsi a DB e altri server
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' Closes the connection on every path that opened it.
            ConnessioneSQL.Close()
        Else
            ' The open failure's exception text stays as the message, with error number 0.
            ErroreFunzione_internal = True
            'Torna errore
        End If

    End Sub

    'SP35.SPPrioritàCreaOModifica
    Friend Sub SPPrioritàCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid, ByVal DescrizionePriorità As String, ByVal SwDisabled As Boolean, ByVal MinutiResponse As Integer, ByVal MinutiStartProcessing As Integer, ByVal MinutiFix As Integer)

        'Variabili locali
        Dim ConnessioneSQL As SqlConnection
        ' Records only a failed Open, as in the other two methods.
        Dim ErroreLocale As Boolean
        ' Reused for the existence check and then for the procedure call.
        Dim ComandoSQL As SqlCommand

        'Identificazione comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPrioritàCreaOModifica).NomeOggetto

        'Inizializzazione variabili standard
        ErroreFunzione_internal = False
        ' Cleared so that a code left by an earlier call on this instance is not reported for this
        ' priority.
        NumeroErrore_internal = 0

        'Apertura connessione
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Starts as no error; only the Catch below can set it.
        ErroreLocale = False
        Try
            ' A failed open skips every database step below.
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ' Set here, so control goes to the final Else.
            ErroreLocale = True

            'Torna errore
            StringaErrore_internal = Errore.Message
        End Try

        ' All database steps need an open connection.
        If Not ErroreLocale Then

            'Verifica esistenza oggetto nel DB
            StringaSQL_internal = "Select * from Sysobjects"
            ' An unknown procedure name returns no row here instead of throwing.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            'Creo il comando
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name comes from the schema entry for the priority procedure.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            ' A failed lookup query raises the error flag and skips the call.
            Try
                'Leggo il valore di ritorno dall'esecuzione della query
                'che va a interrogare la tabella di sistema dove sono memorizzate tutte le stored procedure
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Errore As Exception
                ' With the flag set, the reader and call steps below are skipped.
                ErroreFunzione_internal = True

                'Torna errore
                StringaErrore_internal = Errore.Message
            End Try

            ' The reader exists only when the query ran without an exception.
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only the presence of a row is tested.
                    If .HasRows Then
                        'Processa le tabelle
                        StringaErrore_internal = ""
                        ' Clears any text left in the shared error string by an earlier call.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' The missing procedure is reported through the resource text.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closed before the priority command runs on the same connection.
                    .Close()
                End With
            End If

            ' The call is attempted only when the procedure was found.
            If Not ErroreFunzione_internal Then

                Try
                    'Creo il comando
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' Parameters are matched by name, so the accented names below must be spelled
                    ' exactly as the procedure declares them.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ' A failure building the command skips binding but still reaches the Close
                    ' call.
                    ErroreFunzione_internal = True

                    'Torna errore
                    StringaErrore_internal = Errore.Message
                End Try

                ' Reached only when the command object was built without an exception.
                If Not ErroreFunzione_internal Then

                    'Costruisco i parametri
                    'Parametro: @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' The result code comes back through this output parameter.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' SqlClient fills Value after ExecuteNonQuery completes.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'Parametro: @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Same 4000 character cap on the returned message as in the contract methods.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ' This text may be replaced later by the local description.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    'Parametro: @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The rights flag is sent as a plain input, like in the other two methods.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'Parametro: @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The organization identifier is passed as given.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    'Parametro: @SIDFornitore
                    NomeParametroSQL_internal = "@SIDFornitore"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The supplier identifier is passed as given.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
                    'Parametro: @SIDContratto
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The contract identifier places the priority under a contract, alongside
                    ' organization and supplier.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    'Parametro: @SIDPriorità
                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The same identifier serves both creation and modification; the procedure
                    ' decides which applies.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPriorità
                    'Parametro: @DescrizionePriorità
                    NomeParametroSQL_internal = "@DescrizionePriorità"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Sized from the string and omitted when Nothing, as with the contract's
                    ' VarChar parameters.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizionePriorità
                    'Parametro: @SwDisabled
                    NomeParametroSQL_internal = "@SwDisabled"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The disabled flag for the priority is sent as Bit.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled
                    'Parametro: @MinutiResponse
                    NomeParametroSQL_internal = "@MinutiResponse"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The argument is an Integer but the parameter is SmallInt, so it must lie
                    ' between -32768 and 32767. For example, 40000 cannot be converted,
                    ' ExecuteNonQuery throws, and the call ends with code 1001.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = MinutiResponse
                    'Parametro: @MinutiStartProcessing
                    NomeParametroSQL_internal = "@MinutiStartProcessing"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Same SmallInt range limit as the response minutes.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = MinutiStartProcessing
                    'Parametro: @MinutiFix
                    NomeParametroSQL_internal = "@MinutiFix"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Same limit again; the three durations are sent as given and nothing here
                    ' checks how they relate to one another.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = MinutiFix

                    ' Any error raised by SQL Server or failed value conversion, including an
                    ' out-of-range minute value, is reported as 1001 with the raw exception text.
                    Try
                        'Esegue il comando SQL
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ' Raised here, so the output parameter block below is skipped.
                        ErroreFunzione_internal = True
                        ' Fixed code for a failed execution, distinct from the procedure's own
                        ' codes.
                        NumeroErrore_internal = 1001

                        'Torna errore
                        StringaErrore_internal = Errore.Message
                    End Try

                    ' The outputs are read only after a successful execution.
                    If Not ErroreFunzione_internal Then
                        ' Reads the procedure's result code into the shared field.
                        Try
                            'Inizializza il valore di ritorno
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch Errore As Exception
                            ' A NULL @Ritorno cannot be converted to Integer and becomes -1.
                            NumeroErrore_internal = -1

                            'Torna errore
                            StringaErrore_internal = Errore.Message
                        End Try

                        ' Replaces the text from the -1 Catch when the procedure sent back a
                        ' message.
                        Try
                            'Inizializza il valore di StringaErrore_internal
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch Errore As Exception
                            ' An unconvertible message becomes empty.
                            StringaErrore_internal = ""
                        End Try

                        ' A positive code means success; zero or less sets the error flag.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ' Zero and negative codes raise the error flag.
                            ErroreFunzione_internal = True
                        End If

                        ' Every code except -1 and -2 is turned into its local description through
                        ' the enum cast and FunzioniComuni35.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            'Uso queste due righe al fine di poter andare ad leggere le descrizioni degli errori senza dover collegarsi a DB e altri server
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' Closes the connection on every path that opened it.
            ConnessioneSQL.Close()
        Else
            ' Error number stays 0 and the message is the exception text from the failed open.
            ErroreFunzione_internal = True
            'Torna errore
        End If

    End Sub

End Class
