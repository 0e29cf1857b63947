' Each of the three methods looks up a stored procedure name in Schema_internal, opens a
' SqlConnection, checks through Sysobjects that the procedure exists in the dbo schema, and binds
' the same seven input values and two output parameters. It then runs the procedure and turns its
' return code into the shared status fields. Results reach the caller only through the _internal
' fields (ErroreFunzione_internal, NumeroErrore_internal, StringaErrore_internal), so the caller
' reads them after the method returns, and one call per instance must finish before the next one
' starts. The two _ASYNC methods use BeginExecuteNonQuery with a bounded wait and a cancel path.
' SPChiamataMiaRipristina350 blocks on ExecuteNonQuery instead. The first and third methods differ
' only in the schema entry they pick.
Imports System.Data.SqlClient

Partial Public Class SP35

    '***********************************************************************************************
    'funzione privata SPChiamataRipristina350_ASYNC
    '***********************************************************************************************
    Friend Sub SPChiamataRipristina350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' Runs the procedure registered under CodiceOggetto35.SPChiamataRipristina without
        ' blocking on the command itself: the call is started with BeginExecuteNonQuery and then
        ' waited on with a time limit. ErroreFunzione_internal ends False only when the procedure
        ' ran and set a positive @Ritorno. Otherwise NumeroErrore_internal holds 1001 for an
        ' exception while starting or finishing the call, -1002 for a timeout, -1 when @Ritorno
        ' could not be read, or the procedure's own code.
        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        ' Locals start as False, so this flag becomes True only when Open throws.
        Dim ErroreDiConnessione As Boolean
        ' Handle returned by BeginExecuteNonQuery; the same handle must be passed to the wait, to
        ' EndExecuteNonQuery and to the cancel call, or the pending call cannot be matched.
        Dim RisultatoQuery As System.IAsyncResult

        ' Built with the connection timeout; its wait and cancel methods are its only uses below.
        Dim sp As New SP(ConnectionTimeOut_internal)

        '*********************************************************
        'imposta il nome del comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRipristina).NomeOggetto
        'inizializza lo stato della procedura
        ErroreFunzione_internal = False
        ' StringaErrore_internal is not cleared here. Every failure path below sets it, and the
        ' existence check clears it once the procedure is found.
        NumeroErrore_internal = 0

        '*********************************************************
        'prepara la connessione
        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        'apre la connessione
        Try
            ' The connection string comes from StringaConnessioneAsincrona, not
            ' StringaConnessione. On .NET Framework SqlClient, the Begin/End calls below need a
            ' connection opened with asynchronous processing enabled.
            Connessione.Open()
        Catch ex As System.Exception
            ErroreDiConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreDiConnessione = True Then
            ErroreFunzione_internal = True
            ' Leaves before any command work, with ErroreFunzione_internal True, the Open
            ' exception text in StringaErrore_internal and NumeroErrore_internal still 0.
            Exit Sub
        End If

        '*************************************************************
        'verifica che la stored procedure esista sul database
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id returns NULL for a name with no matching object, so this query returns one row
        ' when the procedure exists and none when it does not.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, Connessione)
        ' The stored name is wrapped as [dbo].[name], so the procedure must live in the dbo
        ' schema. Passing it as a parameter keeps the name out of the SQL text.
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            ' The reader is kept in TabellaSQL_internal. It must be closed before the procedure
            ' command runs on this same connection, because without multiple active result sets a
            ' SqlConnection allows only one open reader.
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As System.Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' Only the presence of a row matters; its columns are never read.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' A missing procedure is reported with this resource text while
                    ' NumeroErrore_internal stays 0.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader frees the connection for the next command. If ExecuteReader
                ' threw, this block is skipped because the error flag is already set.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            '*********************************************************************
            'crea il comando
            Try
                ' Reuses Comando for the real call. With CommandType.StoredProcedure the text is
                ' the bare procedure name, and SqlClient passes every parameter by name, so the
                ' order in which they are added does not matter.
                Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                '*********************************************************************
                'crea e valorizza i parametri di output del Comando SQL
                'parametro: Ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' Declared as an output argument rather than ParameterDirection.ReturnValue, so
                ' the procedure must list @Ritorno among its parameters and assign it. Its value
                ' after execution drives the success test below.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                'parametro: StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit Size, or SqlClient rejects
                ' the command; this also caps the text read back at 4000 characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*********************************************************************
                'crea e valorizza i parametri di input del Comando SQL
                'parametro: @SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Each input is added with its SQL type and then set through the collection by
                ' name, which reaches the same object that Add returned. The names must match the
                ' procedure's parameter names exactly.
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                'parametro: @SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                'parametro: @SIDTipoChiamata
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                'parametro: @AnnoRiferimento
                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Short maps to SmallInt, so the year must lie in -32768 to 32767.
                Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                'parametro: @NumeroChiamata
                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                'parametro: @TestoWorkinfo
                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No Size is set, so SqlClient sizes this NVarChar from the string's length when
                ' the command runs.
                Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                'parametro: @SwPublic
                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                '**********************************************************************
                'esegue la stored procedure
                Try
                    ' Starts the call and returns a handle at once. Any exception thrown while
                    ' starting is recorded with code 1001.
                    RisultatoQuery = Comando.BeginExecuteNonQuery
                Catch ex As System.Exception
                    ErroreFunzione_internal = True
                    ' 1001 is positive, yet ErroreFunzione_internal is True, so callers must test
                    ' the flag and not the sign of NumeroErrore_internal.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '**********************************************************************
                    'attende il completamento della query asincrona
                    '**********************************************************************
                    If sp.AttendiRitardoQueryAsincrona(RisultatoQuery, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
                        'completamento della query asincrona
                        Try
                            ' Reached only when the wait reports completion within
                            ' AsyncQueryTimeOut_internal, which is narrowed to Short and so must
                            ' fit that range. EndExecuteNonQuery rethrows any server error as an
                            ' exception, recorded as 1001, and the output parameters hold their
                            ' values only after it returns.
                            Comando.EndExecuteNonQuery(RisultatoQuery)
                        Catch ex As System.Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try
                        If ErroreFunzione_internal = False Then
                            '**********************************************************************
                            'carica il codice di errore
                            Try
                                ' A NULL @Ritorno makes the conversion to Integer throw, which
                                ' sets the code to -1. The exception text set here is then
                                ' overwritten by the @StringaErrore read that follows.
                                NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                            Catch ex As System.Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try
                            '**********************************************************************
                            'carica la stringa errore
                            Try
                                ' A NULL @StringaErrore also throws on the cast and becomes an
                                ' empty string.
                                StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                            Catch ex As System.Exception
                                StringaErrore_internal = ""
                            End Try
                            ' Only a strictly positive code counts as success; 0 and every
                            ' negative code are failures.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                    ' For failure codes other than -1 and -2, the procedure's text
                                    ' is replaced by the description that
                                    ' StringaDescrizioneErrore35 builds from the procedure name
                                    ' and the code cast to CodiciErrore35. Example: @Ritorno 0
                                    ' gives flag True and the looked-up description for 0, while
                                    ' @Ritorno -2 keeps the @StringaErrore text as returned.
                                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If
                        End If
                    Else
                        ' On timeout, the started command and its handle go to
                        ' AnnullaQueryAsincrona, and EndExecuteNonQuery is never called on this
                        ' path. The code is then set to -1002 with a resource message.
                        sp.AnnullaQueryAsincrona(Comando, RisultatoQuery)
                        'query terminata per superamento dei limiti di tempo
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = -1002
                        StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If
                End If
            End If
        End If
        ' Closes the connection on every path that got past Open; the early exit after a failed
        ' Open skips this line.
        Connessione.Close()
    End Sub

    '***********************************************************************************************
    'funzione privata SPChiamataMiaRipristina350
    '***********************************************************************************************
    Friend Sub SPChiamataMiaRipristina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' Blocking form for the procedure under CodiceOggetto35.SPChiamataMiaRipristina. It uses
        ' the same existence check and parameters as the _ASYNC methods, but ExecuteNonQuery runs
        ' on the calling thread, bounded only by the SqlCommand timeout, with no separate wait or
        ' cancel step.
        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim ErroreDiConnessione As Boolean

        'inizializza lo stato della procedura
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaRipristina).NomeOggetto
        ErroreFunzione_internal = False
        ' Same reset as the asynchronous methods: the flag becomes False and the code 0, while the
        ' previous message is left in place until a later step sets it.
        NumeroErrore_internal = 0
        'prepara la connessione
        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        'apre la connessione
        Try
            ' Uses StringaConnessione, the plain connection string, since no Begin/End calls are
            ' made on this connection.
            Connessione.Open()
        Catch ex As System.Exception
            ErroreDiConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreDiConnessione = True Then
            ErroreFunzione_internal = True
            ' Leaves with the Open exception text and code 0, as in the asynchronous methods.
            Exit Sub
        End If

        '*************************************************************
        'verifica che la stored procedure esista sul database
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, Connessione)
        ' Same dbo-qualified lookup, so the procedure must exist in dbo for the call to go ahead.
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As System.Exception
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
                ' The reader must be closed here, before ExecuteNonQuery reuses the connection.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            Try
                Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, Connessione)
                ' Any failure building the command leaves NumeroErrore_internal at 0 with the
                ' exception text.
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                '*********************************************************************
                'crea e valorizza i parametri di output del Comando SQL
                'parametro: Ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                'parametro: StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ' Same 4000-character limit as above; a longer message from the procedure does not
                ' come back whole.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*********************************************************************
                'crea e valorizza i parametri di input del Comando SQL

                'parametro: @SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                'parametro: @SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                'parametro: @SIDTipoChiamata
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                'parametro: @AnnoRiferimento
                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                'parametro: @NumeroChiamata
                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                'parametro: @TestoWorkinfo
                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                'parametro: @SwPublic
                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' With all nine parameters bound, the command matches the procedure's signature by
                ' name.
                Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                '**********************************************************************
                'esegue la stored procedure
                Try
                    ' Blocks until the procedure finishes. A server error or a command timeout
                    ' both surface as exceptions and are recorded with code 1001.
                    Comando.ExecuteNonQuery()
                Catch ex As System.Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '**********************************************************************
                    'carica il codice di errore
                    Try
                        ' As in the asynchronous methods, a NULL @Ritorno yields -1, and the
                        ' @StringaErrore read below replaces the exception text.
                        NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                    Catch ex As System.Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    '**********************************************************************
                    'carica la stringa errore
                    Try
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch ex As System.Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Same success rule: only a positive code clears the error flag.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' This test sits outside the Else, so here the description lookup also runs
                    ' for successful positive codes and replaces the procedure's @StringaErrore in
                    ' every case except -1 and -2. Example: @Ritorno 5 gives flag False and the
                    ' StringaDescrizioneErrore35 text for code 5.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If
        ' Closes the connection after every outcome past Open.
        Connessione.Close()
    End Sub

    '***********************************************************************************************
    'funzione privata SPChiamataMiaRipristina350_ASYNC
    '***********************************************************************************************
    Friend Sub SPChiamataMiaRipristina350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' Same flow as SPChiamataRipristina350_ASYNC, but with schema entry
        ' CodiceOggetto35.SPChiamataMiaRipristina. It runs the same procedure as
        ' SPChiamataMiaRipristina350, with a bounded wait and a cancel path in place of the
        ' blocking call.
        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim ErroreDiConnessione As Boolean
        Dim RisultatoQuery As System.IAsyncResult

        ' Created before the connection opens; used only for the wait and cancel calls.
        Dim sp As New SP(ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaRipristina).NomeOggetto
        'inizializza lo stato della procedura
        ErroreFunzione_internal = False
        ' Flag and code are reset, but StringaErrore_internal keeps the previous call's text until
        ' a step below sets it.
        NumeroErrore_internal = 0

        '*********************************************************
        'prepara la connessione
        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        'apre la connessione
        Try
            ' Opened with StringaConnessioneAsincrona so that the Begin/End calls below can run on
            ' it.
            Connessione.Open()
        Catch ex As System.Exception
            ErroreDiConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreDiConnessione = True Then
            ErroreFunzione_internal = True
            ' A failed Open returns here with code 0 and the exception message.
            Exit Sub
        End If

        '*************************************************************
        'verifica che la stored procedure esista sul database
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            ' The reader ties up the connection until it is closed in the block below.
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As System.Exception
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
                ' Closed before the procedure command reuses the connection.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then
            '*********************************************************
            'crea il comando
            Try
                Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, Connessione)
                ' Failures in building the command are caught here and leave the code at 0.
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                '*********************************************************************
                'crea e valorizza i parametri di output del Comando SQL
                'parametro: Ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' @Ritorno must be assigned by the procedure as an output argument; its value
                ' decides success.
                ParametroSQL_internal.Direction = ParameterDirection.Output
                'parametro: StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ' Explicit size for the output text, required for a variable-length output
                ' parameter.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*********************************************************************
                'crea e valorizza i parametri di input del Comando SQL
                'parametro: @SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                'parametro: @SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                'parametro: @SIDTipoChiamata
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                'parametro: @AnnoRiferimento
                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                'parametro: @NumeroChiamata
                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                'parametro: @TestoWorkinfo
                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                'parametro: @SwPublic
                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' All nine parameters must be bound before BeginExecuteNonQuery, since the call is
                ' sent at once.
                Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                '**********************************************************************
                'esegue la stored procedure
                Try
                    ' Starts execution and returns immediately; exceptions thrown here are
                    ' recorded with code 1001.
                    RisultatoQuery = Comando.BeginExecuteNonQuery
                Catch ex As System.Exception
                    ErroreFunzione_internal = True
                    ' Positive code with the flag True, as in the first method; the flag is what
                    ' marks failure.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '**********************************************************************
                    'attende il completamento della query asincrona
                    '**********************************************************************
                    If sp.AttendiRitardoQueryAsincrona(RisultatoQuery, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
                        'completamento della query asincrona
                        Try
                            ' Runs only after the wait reports completion in time. Server errors
                            ' surface here as exceptions with code 1001.
                            Comando.EndExecuteNonQuery(RisultatoQuery)
                        Catch ex As System.Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try
                        If ErroreFunzione_internal = False Then
                            '**********************************************************************
                            'carica il codice di errore
                            Try
                                ' Read only after EndExecuteNonQuery has filled the output
                                ' parameters; NULL yields -1.
                                NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                            Catch ex As System.Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try
                            '**********************************************************************
                            'carica la stringa errore
                            Try
                                StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                            Catch ex As System.Exception
                                StringaErrore_internal = ""
                            End Try
                            ' Unlike the synchronous variant, a positive code keeps the
                            ' procedure's own @StringaErrore text.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                    ' Example: @Ritorno -5 gives flag True and the CodiciErrore35
                                    ' description for -5, while -1 keeps the conversion or
                                    ' procedure text.
                                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If
                        End If
                    Else
                        ' The timeout path cancels through AnnullaQueryAsincrona and reports -1002
                        ' without calling EndExecuteNonQuery.
                        sp.AnnullaQueryAsincrona(Comando, RisultatoQuery)
                        'query terminata per superamento dei limiti di tempo
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = -1002
                        StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If
                End If
            End If
        End If
        ' Closed on every path that got past Open, whatever the outcome of the call.
        Connessione.Close()
    End Sub

End Class
