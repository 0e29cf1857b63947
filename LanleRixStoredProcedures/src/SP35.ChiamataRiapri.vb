' Executes the stored procedures registered in Schema_internal under
' CodiceOggetto35.SPChiamataRiapri and CodiceOggetto35.SPChiamataMiaRiapri, and leaves the outcome
' in the class fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal
' for the caller to read afterwards. Each method resolves the procedure name, opens its own
' connection and checks through Sysobjects that a dbo object of that name exists. It then binds
' two output parameters and eight inputs taken straight from its arguments and runs the call,
' synchronously or through a polled Begin/End pair. A positive @Ritorno means success and zero or
' less means failure; apart from two codes whose procedure text is kept, the message is rebuilt by
' FunzioniComuni35.StringaDescrizioneErrore35 (in the asynchronous variant only on failure).
' Because results live in shared instance fields rather than return values, they must be read
' before the next call on the same instance overwrites them.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Partial Public Class SP35
#Region "SPChiamataRiapri350"
    Friend Sub SPChiamataRiapri350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SwIgnoraScadenzaTempo As Boolean, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        'Inizializzazione del nome comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRiapri).NomeOggetto
        ' Both flags are reset on every call so values from an earlier call on this instance
        ' cannot leak into this result; StringaErrore_internal needs no reset because every path
        ' below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Stringa di connessione
        Dim Cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' Stays False unless Open throws; it is kept apart from ErroreFunzione_internal so the
        ' final Else can tell a connection failure from the later errors.
        Dim SwErroreConnessione As Boolean

        Try
            ' On failure only the exception text is kept; NumeroErrore_internal stays 0 here, so
            ' callers must rely on ErroreFunzione_internal rather than on the number to detect a
            ' connection failure.
            Cn.Open()
        Catch ex As Exception
            SwErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not SwErroreConnessione Then

            'Controllo sulla inesistenza della procedura per andare in errore e segnalare il probelma all'utente che la deve ricreare.

            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for a missing object, so the query then yields no rows;
            ' QUOTENAME brackets the name, e.g. Foo becomes [dbo].[Foo], which also keeps names
            ' with spaces or brackets intact.
            StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

            Dim CmSql As New SqlCommand(StringaSQL_internal, Cn)
            ' The name is bound as a parameter instead of being concatenated into the SQL, and the
            ' 128-character size matches the sysname length that QUOTENAME accepts.
            CmSql.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                ' If the lookup itself throws, the flag is raised with the exception text and
                ' neither the reader check nor the procedure call runs.
                TabellaSQL_internal = CmSql.ExecuteReader

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal
                    ' HasRows only tells whether the lookup matched; a missing procedure is
                    ' reported with the resource message and NumeroErrore_internal left at 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the stored procedure runs on the same
                    ' connection, because a SqlConnection without multiple active result sets
                    ' cannot execute a second command while a reader is open.
                    .Close()
                End With

            End If

            ' Checked again because the existence test may have raised the flag; the call is
            ' attempted only when the procedure was found.
            If Not ErroreFunzione_internal Then


                Try
                    ' CmSql is reused for the call; with CommandType.StoredProcedure the command
                    ' text is just the procedure name and the parameters are matched by name, so
                    ' their Add order does not matter.
                    CmSql = New SqlCommand(NomeComando_internal, Cn)

                    CmSql.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    'Parametro  @Ritorno 
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' Add returns the new SqlParameter, so direction and starting value are set on
                    ' it directly; after execution its Value holds what the procedure assigned.
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Parametro @StringaErrore 
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit size or SqlClient
                    ' rejects the command; 4000 is the largest non-MAX NVarChar length, so a
                    ' longer message from the procedure arrives truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Parametro @SwTestaDirittiEsecuzione 
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Input values are set by looking the just-added parameter up by name, which
                    ' reaches the same object as ParametroSQL_internal.
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'Parametro @SIDOrganizzazione 
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'Parametro @SIDTipoChiamata 
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    'Parametro @AnnoRiferimento 
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' AnnoRiferimento is already an Int16, matching SmallInt, so no range
                    ' conversion can fail at this point.
                    CmSql.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    'Parametro @NumeroChiamata 
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    'Parametro @SwIgnoraScadenzaTempo 
                    NomeParametroSQL_internal = "@SwIgnoraScadenzaTempo"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SwIgnoraScadenzaTempo

                    'Parametro @TestoWorkinfo 
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No Size is set for this input, so SqlClient infers it from the length of
                    ' TestoWorkinfo.
                    CmSql.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    'Parametro @SwPublic 
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Any exception from the call, including errors raised inside the
                        ' procedure that reach the client as SqlException, is recorded as
                        ' ErroreNonGestito with the exception text, and the output parameters are
                        ' then not read.
                        CmSql.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = CodiciErrore35.ErroreNonGestito
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' Value is Object and is converted implicitly; if the procedure left
                            ' @Ritorno NULL the DBNull cannot be converted, so the catch records
                            ' -1, which the test below treats as failure.
                            NumeroErrore_internal = CmSql.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' A NULL output message becomes an empty string, and this assignment
                            ' replaces any text set by the @Ritorno catch just above.
                            StringaErrore_internal = CmSql.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        'Codici restituiti
                        '<=0     errore
                        '> 0     successo

                        If NumeroErrore_internal > 0 Then
                            ' Worked example: @Ritorno 1 clears the flag, while 0 or -1 set it, so
                            ' the -1 fallback from a failed read always counts as an error.
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For every code other than these two, positive success codes included,
                        ' the procedure's own @StringaErrore text is replaced by the description
                        ' built from the command name and the code; for the two listed codes the
                        ' returned text is kept.
                        If NumeroErrore_internal <> CodiciErrore35.ErroreDiEsecuzione _
                        And NumeroErrore_internal <> CodiciErrore35.NessunaRigaModificata Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If
            ' Reached after every inner outcome once the connection opened, since the inner steps
            ' record failures in fields instead of returning early.
            Cn.Close()
        Else
            'Errore di connessione al server
            ErroreFunzione_internal = True
        End If

    End Sub
    Friend Sub SPChiamataRiapri350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SwIgnoraScadenzaTempo As Boolean, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' SP supplies the wait and cancel helpers used after BeginExecuteNonQuery; it is built
        ' with ConnectionTimeOut_internal.
        Dim SPComune As New SP(ConnectionTimeOut_internal)

        'Inizializzazione del nome comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRiapri).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Stringa di connessione
        Dim Cn As New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Dim SwErroreConnessione As Boolean

        Try
            ' The connection string comes from StringaConnessioneAsincrona instead of
            ' StringaConnessione, and the Begin/End calls below rely on the connection accepting
            ' asynchronous commands; an open failure is recorded as in the synchronous method.
            Cn.Open()
        Catch ex As Exception
            SwErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not SwErroreConnessione Then

            'Controllo sulla inesistenza della procedura per andare in errore e segnalare il probelma all'utente che la deve ricreare.

            StringaSQL_internal = "Select * from Sysobjects"
            ' The existence check runs synchronously even in this variant, so it is not bounded by
            ' AsyncQueryTimeOut_internal.
            StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

            Dim CmSql As New SqlCommand(StringaSQL_internal, Cn)
            CmSql.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                TabellaSQL_internal = CmSql.ExecuteReader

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

                    ' Closing the reader is required before the procedure command can run on this
                    ' connection, as in the synchronous path.
                    .Close()
                End With

            End If

            If Not ErroreFunzione_internal Then

                Try
                    CmSql = New SqlCommand(NomeComando_internal, Cn)

                    CmSql.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    'Parametro  @Ritorno 
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Parametro @StringaErrore 
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Output parameters are declared as in the synchronous method; they are read
                    ' only after EndExecuteNonQuery completes.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Parametro @SwTestaDirittiEsecuzione 
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'Parametro @SIDOrganizzazione 
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'Parametro @SIDTipoChiamata 
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    'Parametro @AnnoRiferimento 
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    'Parametro @NumeroChiamata 
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    'Parametro @SwIgnoraScadenzaTempo 
                    NomeParametroSQL_internal = "@SwIgnoraScadenzaTempo"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SwIgnoraScadenzaTempo

                    'Parametro @TestoWorkinfo 
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    'Parametro @SwPublic 
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    ' Assigned only if BeginExecuteNonQuery succeeds; the ErroreFunzione_internal
                    ' check below keeps it from being used otherwise.
                    Dim AsyncResult As IAsyncResult

                    Try

                        ' Returns at once with a handle for the pending call; an exception here
                        ' means the call never started.
                        AsyncResult = CmSql.BeginExecuteNonQuery

                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = CodiciErrore35.ErroreNonGestito
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        ' A False result is handled as a time-out in the Else branch.
                        ' The call is then cancelled, and the output parameters are
                        ' never read.
                        If SPComune.AttendiRitardoQueryAsincrona(AsyncResult, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then

                            Try
                                ' EndExecuteNonQuery completes the call and surfaces any server
                                ' error; output parameter values are only available after it
                                ' returns.
                                CmSql.EndExecuteNonQuery(AsyncResult)

                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = CodiciErrore35.ErroreNonGestito
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then

                                Try
                                    ' Same conversion rules as the synchronous method: a NULL
                                    ' @Ritorno yields -1 with the exception text, and a NULL
                                    ' @StringaErrore yields an empty string.
                                    NumeroErrore_internal = CmSql.Parameters("@Ritorno").Value
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try

                                Try
                                    StringaErrore_internal = CmSql.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                'Codici restituiti
                                '<=0     errore
                                '> 0     successo

                                If NumeroErrore_internal > 0 Then
                                    ' Unlike the synchronous methods, a positive code keeps the
                                    ' procedure's @StringaErrore text, because the description
                                    ' lookup happens only in the failure branch.
                                    ErroreFunzione_internal = False
                                Else
                                    'Errore perchè comunque segnala errore
                                    ErroreFunzione_internal = True
                                    ' For a failing code other than ErroreDiEsecuzione or
                                    ' NessunaRigaModificata, the procedure's text is replaced by
                                    ' the description from StringaDescrizioneErrore35.
                                    If NumeroErrore_internal <> CodiciErrore35.ErroreDiEsecuzione _
                                     And NumeroErrore_internal <> CodiciErrore35.NessunaRigaModificata Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If

                            End If

                        Else
                            ' On time-out the pending call is handed to AnnullaQueryAsincrona
                            ' before the error is recorded, and EndExecuteNonQuery is never called
                            ' on this path; the result is the fixed code
                            ' QueryInterrottaPerSuperamentoTime_Out with a resource message,
                            ' whatever the procedure had done on the server.
                            SPComune.AnnullaQueryAsincrona(CmSql, AsyncResult)
                            'Scadenza Timeout
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = CodiciErrore35.QueryInterrottaPerSuperamentoTime_Out
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If

            End If
            ' Closes the connection on every path that got past Open, the time-out path included.
            Cn.Close()
        Else
            'Errore di connessione al server
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region
#Region "SPChiamataMiaRiapri350"
    ''' <summary>
    ''' Same synchronous steps as SPChiamataRiapri350, with identical arguments and result handling,
    ''' but the name comes from the schema entry CodiceOggetto35.SPChiamataMiaRiapri, so both the
    ''' existence check and the call target that object.
    ''' </summary>
    Friend Sub SPChiamataMiaRiapri350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SwIgnoraScadenzaTempo As Boolean, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        'Inizializzazione del nome comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaRiapri).NomeOggetto
        ' Reset so a result from an earlier call on this instance cannot be mistaken for this
        ' call's outcome.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Stringa di connessione
        Dim Cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim SwErroreConnessione As Boolean

        Try
            ' On failure only the message is set here; the final Else raises the flag and
            ' NumeroErrore_internal stays 0.
            Cn.Open()
        Catch ex As Exception
            SwErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not SwErroreConnessione Then

            'Controllo sulla inesistenza della procedura per andare in errore e segnalare il probelma all'utente che la deve ricreare.

            StringaSQL_internal = "Select * from Sysobjects"
            ' Lookup against the name resolved above; a missing dbo object gives no rows and the
            ' call is never attempted.
            StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

            Dim CmSql As New SqlCommand(StringaSQL_internal, Cn)
            CmSql.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                TabellaSQL_internal = CmSql.ExecuteReader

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

                    ' Must close before the procedure runs on the same connection, which cannot
                    ' carry a second command while this reader is open.
                    .Close()
                End With

            End If

            If Not ErroreFunzione_internal Then


                Try
                    CmSql = New SqlCommand(NomeComando_internal, Cn)

                    CmSql.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    'Parametro  @Ritorno 
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Parametro @StringaErrore 
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Without this size SqlClient would reject the NVarChar output parameter; text
                    ' longer than 4000 characters arrives truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Parametro @SwTestaDirittiEsecuzione 
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Each argument is passed through unchanged; the procedure receives the same
                    ' eight inputs as in SPChiamataRiapri350.
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'Parametro @SIDOrganizzazione 
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'Parametro @SIDTipoChiamata 
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    'Parametro @AnnoRiferimento 
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    'Parametro @NumeroChiamata 
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    'Parametro @SwIgnoraScadenzaTempo 
                    NomeParametroSQL_internal = "@SwIgnoraScadenzaTempo"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SwIgnoraScadenzaTempo

                    'Parametro @TestoWorkinfo 
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    'Parametro @SwPublic 
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CmSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CmSql.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' An exception here skips reading the outputs and leaves ErroreNonGestito
                        ' with the exception text.
                        CmSql.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = CodiciErrore35.ErroreNonGestito
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' A NULL or otherwise unconvertible @Ritorno becomes -1, which the
                            ' test below turns into an error.
                            NumeroErrore_internal = CmSql.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            StringaErrore_internal = CmSql.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        'Codici restituiti
                        '<=0     errore
                        '> 0     successo

                        If NumeroErrore_internal > 0 Then
                            ' Only strictly positive codes count as success; 0 is an error too.
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' As in SPChiamataRiapri350, this replacement also runs on success, so
                        ' only the two listed codes keep the procedure's own message.
                        If NumeroErrore_internal <> CodiciErrore35.ErroreDiEsecuzione _
                        And NumeroErrore_internal <> CodiciErrore35.NessunaRigaModificata Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If
            ' Closing happens here only when Open succeeded; the Else branch has no open
            ' connection to close.
            Cn.Close()
        Else
            'Errore di connessione al server
            ErroreFunzione_internal = True
        End If

    End Sub


#End Region
End Class
