' Calls stored procedures whose names come from Schema_internal through CodiceOggetto35 codes,
' passing either an organisation identifier and a hardware identifier or a provider name, icon
' bytes and a description. Each method opens its own SqlConnection, checks sysobjects that the
' procedure exists under dbo, binds typed parameters, runs the procedure, and then reads the
' @Ritorno and @StringaErrore output parameters back. Nothing is returned: the outcome is left in
' the shared instance fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which each call overwrites, so they must be read before the next call on
' the same instance. The steps run in a fixed order, and a failure before execution skips every
' step after it. One variant starts the procedure asynchronously and, if the wait fails, cancels
' it and reports -1002.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " Variabili Globali "

#End Region


#Region " StoredProcedures "

    ''' <summary>
    ''' Runs the procedure registered under CodiceOggetto35.SPHardwareElimina with the rights-check
    ''' switch and the two identifiers. The name is resolved first because both the existence query
    ''' and the stored-procedure command are built from it.
    ''' </summary>
    Friend Sub SPHardwareElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareElimina).NomeOggetto
        'Inizializzazioni
        ErroreFunzione_internal = False
        ' Resetting the result fields keeps an earlier call's outcome from leaking into this one.
        ' StringaErrore_internal is not reset here, but every path below assigns it before the
        ' method ends.
        NumeroErrore_internal = 0
        ' 
        'Passo 1 - Connessione al database da programma
        '-----------------------------------------------
        Dim ConnessioneSQL As New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))
        ' This flag is kept apart from ErroreFunzione_internal, so a failed Open only stores the
        ' exception text here. The function flag is raised later, in the Else branch at the bottom
        ' of the method.
        Dim ErroreConnessioneSQL As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ExSQL As Exception     'In caso di problemi
            ErroreConnessioneSQL = True
            'Intercetto l'errore
            StringaErrore_internal = ExSQL.Message      'Salvo la desrizione dell'errore
        End Try
        ' Without an open connection every later step is skipped, including the Close call, which
        ' sits inside this branch.
        If Not ErroreConnessioneSQL Then
            'Passo 2 - Controllo della versione di Database
            '------------------------------------------------
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id yields NULL for a name that does not exist, and "id = NULL" matches no
            ' row. An empty result therefore means the procedure is missing from this database.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim ComandoVersioneSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is wrapped as [dbo].[name] and sent as a parameter rather than concatenated
            ' into the SQL, so only the dbo schema is checked.
            ComandoVersioneSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoVersioneSQL.ExecuteReader
            Catch ExcComandoVersioneSQL As Exception     'In caso di problemi
                ErroreFunzione_internal = True          'Intercetto l'errore
                StringaErrore_internal = ExcComandoVersioneSQL.Message       'Salvo la desrizione dell'errore
            End Try
            If Not ErroreFunzione_internal Then         'Non ci sono stato errori
                With TabellaSQL_internal
                    ' Only the presence of a row matters. One sysobjects row means the procedure
                    ' exists, and none of its columns is read.
                    If .HasRows Then              'Controllo se ci siano righe di risposta
                        StringaErrore_internal = ""      'Creo una stringa vuota
                        ErroreFunzione_internal = False
                    Else
                        ' A missing procedure is reported with a resource text, while
                        ' NumeroErrore_internal stays at 0.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure runs on the same connection,
                    ' because a SqlConnection without multiple active result sets allows only one
                    ' open reader at a time.
                    .Close()  'Chiude il datareader
                End With
            End If
            ' 
            'Passo 2 - Creo una connessione e valorizzo i parametri
            '-------------------------------------------------------
            If Not ErroreFunzione_internal Then
                Try
                    ' The variable that held the existence query is reused for the procedure call.
                    ' CommandType.StoredProcedure makes SqlClient treat the text as a procedure
                    ' name and bind the parameters below by name.
                    ComandoVersioneSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoVersioneSQL.CommandType = CommandType.StoredProcedure
                Catch Exc As Exception  'In caso di problemi
                    ErroreFunzione_internal = True          'Intercetto l'errore
                    StringaErrore_internal = Exc.Message
                End Try

                If Not ErroreFunzione_internal Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' Add returns the new SqlParameter, so the later lines configure it in place.
                    ' The name and type fields are scratch values that are reassigned for each
                    ' parameter.
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' As an output parameter, @Ritorno receives the procedure's result code, which
                    ' step 5 decodes.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size. 4000 is the
                    ' largest fixed nvarchar length, and it bounds the message the procedure can
                    ' pass back.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDHardware

                    'Passo 4 - Esecuzione delle modifiche
                    '-------------------------------------
                    Try
                        ' The affected-row count returned here is ignored. The outcome comes only
                        ' from the two output parameters.
                        ComandoVersioneSQL.ExecuteNonQuery()
                        'Intercetto gli errori
                    Catch ExcEsecuzione As Exception
                        ErroreFunzione_internal = True
                        ' 1001 marks an exception thrown by the call itself. Because the flag is
                        ' now set, step 5 is skipped, and the exception text is kept instead of
                        ' being mapped through StringaDescrizioneErrore35.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ExcEsecuzione.Message
                    End Try
                    'Passo 5 - Ricostruzione dell'errore in uscita
                    '----------------------------------------------
                    If Not ErroreFunzione_internal Then
                        Try
                            ' If the procedure leaves @Ritorno as DBNull, CType throws
                            ' InvalidCastException, and the Catch turns that case into -1.
                            NumeroErrore_internal = CType(ComandoVersioneSQL.Parameters("@Ritorno").Value, Integer)
                            'Intercetto gli errori
                        Catch Exc As Exception
                            ' The text stored here is replaced by the @StringaErrore read just
                            ' below, unless that read also throws.
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Exc.Message
                        End Try

                        Try
                            ' A DBNull message cannot be cast to String, so it falls into the
                            ' Catch and becomes an empty string.
                            StringaErrore_internal = CType(ComandoVersioneSQL.Parameters("@StringaErrore").Value, String)
                            'Intercetto gli errori
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' A positive code means success, and zero or a negative code means
                        ' failure. For example, @Ritorno = 3 clears the flag, while 0, -1 or -2
                        ' set it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Any code other than -1 and -2, including 0 and positive codes, is
                        ' replaced by the text StringaDescrizioneErrore35 gives for this procedure
                        ' and the code cast to CodiciErrore35. For 3 the procedure's own message
                        ' is discarded, while for -2 it is kept.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            'Chiude la connessione al database
            ConnessioneSQL.Close()

        Else
            ' StringaErrore_internal already holds the Open exception message, and
            ' NumeroErrore_internal stays 0, so a connection failure is recognised by the flag
            ' with a zero code.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps and parameter list as SPHardwareElimina350, but uses the procedure
    ''' registered as CodiceOggetto35.SPHardwareLogModificheElimina. The _ASYNC method below shares
    ''' this flow, so a change to the parameters or to the decoding has to be made in every copy.
    ''' </summary>
    Friend Sub SPHardwareLogModificheElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareLogModificheElimina).NomeOggetto
        'Inizializzazioni
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' 
        'Passo 1 - Connessione al database da programma
        '-----------------------------------------------
        Dim ConnessioneSQL As New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreConnessioneSQL As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ExSQL As Exception     'In caso di problemi
            ErroreConnessioneSQL = True
            'Intercetto l'errore
            StringaErrore_internal = ExSQL.Message      'Salvo la desrizione dell'errore
        End Try
        If Not ErroreConnessioneSQL Then
            'Passo 2 - Controllo della versione di Database
            '------------------------------------------------
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim ComandoVersioneSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' This checks the same dbo-qualified name that the command below will execute, so a
            ' missing procedure is caught before any parameter is bound.
            ComandoVersioneSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoVersioneSQL.ExecuteReader
            Catch ExcComandoVersioneSQL As Exception     'In caso di problemi
                ErroreFunzione_internal = True          'Intercetto l'errore
                StringaErrore_internal = ExcComandoVersioneSQL.Message       'Salvo la desrizione dell'errore
            End Try
            If Not ErroreFunzione_internal Then         'Non ci sono stato errori
                With TabellaSQL_internal
                    If .HasRows Then              'Controllo se ci siano righe di risposta
                        StringaErrore_internal = ""      'Creo una stringa vuota
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed on both branches, so the connection is free for the
                    ' procedure call.
                    .Close()  'Chiude il datareader
                End With
            End If
            ' 
            'Passo 2 - Creo una connessione e valorizzo i parametri
            '-------------------------------------------------------
            If Not ErroreFunzione_internal Then
                Try
                    ' The existence query is replaced by the procedure command on the same open
                    ' connection.
                    ComandoVersioneSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoVersioneSQL.CommandType = CommandType.StoredProcedure
                Catch Exc As Exception  'In caso di problemi
                    ErroreFunzione_internal = True          'Intercetto l'errore
                    StringaErrore_internal = Exc.Message
                End Try

                If Not ErroreFunzione_internal Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Without a Size on this output parameter, SqlClient would reject the command
                    ' before sending it.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDHardware

                    'Passo 4 - Esecuzione delle modifiche
                    '-------------------------------------
                    Try
                        ComandoVersioneSQL.ExecuteNonQuery()
                        'Intercetto gli errori
                    Catch ExcEsecuzione As Exception
                        ErroreFunzione_internal = True
                        ' An execution exception keeps its own message and the code 1001, and
                        ' decoding is skipped.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ExcEsecuzione.Message
                    End Try
                    'Passo 5 - Ricostruzione dell'errore in uscita
                    '----------------------------------------------
                    If Not ErroreFunzione_internal Then
                        Try
                            ' This is read only after a successful execution, when SqlClient has
                            ' copied the output values back into the parameter collection.
                            NumeroErrore_internal = CType(ComandoVersioneSQL.Parameters("@Ritorno").Value, Integer)
                            'Intercetto gli errori
                        Catch Exc As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Exc.Message
                        End Try

                        Try
                            StringaErrore_internal = CType(ComandoVersioneSQL.Parameters("@StringaErrore").Value, String)
                            'Intercetto gli errori
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' For example, a return of 1 gives success, and a return of 0 gives
                        ' failure with the mapped description.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' -1 (unreadable code) and -2 keep the raw text. Every other code is
                        ' looked up through StringaDescrizioneErrore35.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            'Chiude la connessione al database
            ConnessioneSQL.Close()

        Else
            ' A failed Open leaves only the exception message and the raised flag.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' An asynchronous form of SPHardwareLogModificheElimina350, with the same existence check and
    ''' parameters. The procedure is started with BeginExecuteNonQuery, and a call into an SP
    ''' instance built from ConnectionTimeOut_internal decides whether to finish and decode the call
    ''' or to take the -1002 path.
    ''' </summary>
    Friend Sub SPHardwareLogModificheElimina350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)
        Dim ConnessioneSQL As SqlConnection
        Dim ErroreConnessioneSQL As Boolean
        ' The IAsyncResult from BeginExecuteNonQuery is passed to the wait call, to
        ' EndExecuteNonQuery and to the cancellation call. It is assigned only when Begin
        ' succeeds.
        Dim risultato As IAsyncResult = Nothing
        Dim SP As New SP(ConnectionTimeOut_internal)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareLogModificheElimina).NomeOggetto
        'Inizializzazioni
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' 
        'Passo 1 - Connessione al database da programma
        '-----------------------------------------------
        ConnessioneSQL = New SqlConnection(Me.StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch ExSQL As Exception     'In caso di problemi
            ErroreConnessioneSQL = True
            'Intercetto l'errore
            StringaErrore_internal = ExSQL.Message      'Salvo la desrizione dell'errore
        End Try
        If Not ErroreConnessioneSQL Then
            'Passo 2 - Controllo della versione di Database
            '------------------------------------------------
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim ComandoVersioneSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoVersioneSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' The existence check still runs synchronously. Only the procedure call below is
                ' started asynchronously.
                TabellaSQL_internal = ComandoVersioneSQL.ExecuteReader
            Catch ExcComandoVersioneSQL As Exception     'In caso di problemi
                ErroreFunzione_internal = True          'Intercetto l'errore
                StringaErrore_internal = ExcComandoVersioneSQL.Message       'Salvo la desrizione dell'errore
            End Try
            If Not ErroreFunzione_internal Then         'Non ci sono stato errori
                With TabellaSQL_internal
                    If .HasRows Then              'Controllo se ci siano righe di risposta
                        StringaErrore_internal = ""      'Creo una stringa vuota
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader here frees the connection before the asynchronous command
                    ' starts on it.
                    .Close()  'Chiude il datareader
                End With
            End If
            ' 
            'Passo 2 - Creo una connessione e valorizzo i parametri
            '-------------------------------------------------------
            If Not ErroreFunzione_internal Then
                Try
                    ComandoVersioneSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoVersioneSQL.CommandType = CommandType.StoredProcedure
                Catch Exc As Exception  'In caso di problemi
                    ErroreFunzione_internal = True          'Intercetto l'errore
                    StringaErrore_internal = Exc.Message
                End Try

                If Not ErroreFunzione_internal Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDHardware

                    'Passo 4 - Esecuzione delle modifiche
                    '-------------------------------------
                    Try
                        ' Begin returns without waiting for the procedure to finish. An exception
                        ' thrown at this point is recorded as 1001, as in the synchronous methods,
                        ' and the wait is skipped.
                        risultato = ComandoVersioneSQL.BeginExecuteNonQuery
                        'Intercetto gli errori
                    Catch ExcEsecuzione As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ExcEsecuzione.Message
                    End Try
                    'Passo 5 - Ricostruzione dell'errore in uscita
                    '----------------------------------------------
                    If Not ErroreFunzione_internal Then
                        ' When this returns False, the call is cancelled and the
                        ' outcome is reported as -1002 with the time-limit message.
                        If SP.AttendiRitardoQueryAsincrona(risultato, 2, 10) Then
                            Try
                                ' EndExecuteNonQuery finishes the call and rethrows any error
                                ' raised while the procedure ran. A SQL failure can therefore
                                ' surface here instead of at Begin, and it is also recorded as
                                ' 1001.
                                ComandoVersioneSQL.EndExecuteNonQuery(risultato)
                                'Intercetto gli errori
                            Catch ExcEsecuzione As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ExcEsecuzione.Message
                            End Try
                            ' The output parameters hold their values only after End succeeds,
                            ' which is why decoding is nested under this check.
                            If Not ErroreFunzione_internal Then
                                Try
                                    NumeroErrore_internal = CType(ComandoVersioneSQL.Parameters("@Ritorno").Value, Integer)
                                    'Intercetto gli errori
                                Catch Exc As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Exc.Message
                                End Try

                                Try
                                    StringaErrore_internal = CType(ComandoVersioneSQL.Parameters("@StringaErrore").Value, String)
                                    'Intercetto gli errori
                                Catch
                                    StringaErrore_internal = ""
                                End Try

                                ' The decoding matches the synchronous methods. For example, 5
                                ' gives success with the text from
                                ' StringaDescrizioneErrore35(name, 5).
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                End If
                                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If
                        Else
                            SP.AnnullaQueryAsincrona(ComandoVersioneSQL, risultato)
                            ErroreFunzione_internal = True
                            ' -1002 is set outside the decoding branch, so it never passes through
                            ' StringaDescrizioneErrore35. The caller receives the resource text
                            ' instead.
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If

            'Chiude la connessione al database
            ConnessioneSQL.Close()

        Else
            ' As in the synchronous methods, a failed Open leaves the exception text and a zero
            ' code.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the procedure registered as CodiceOggetto35.SPHardwareSoftwareProviderCreaOModifica
    ''' with a provider name, icon bytes and a description instead of identifiers. The connection,
    ''' existence check, output parameters and decoding follow the same pattern as the other
    ''' methods.
    ''' </summary>
    Friend Sub SPHardwareSoftwareProviderCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SoftwareProvider As String, ByVal TipoIcona() As Byte, ByVal DescrizioneSoftwareProvider As String)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareSoftwareProviderCreaOModifica).NomeOggetto
        'Inizializzazioni
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' 
        'Passo 1 - Connessione al database da programma
        '-----------------------------------------------
        Dim ConnessioneSQL As New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreConnessioneSQL As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ExSQL As Exception     'In caso di problemi
            ErroreConnessioneSQL = True
            'Intercetto l'errore
            StringaErrore_internal = ExSQL.Message      'Salvo la desrizione dell'errore
        End Try
        If Not ErroreConnessioneSQL Then
            'Passo 2 - Controllo della versione di Database
            '------------------------------------------------
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim ComandoVersioneSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The existence check uses the bracketed dbo name, as in the other methods.
            ComandoVersioneSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoVersioneSQL.ExecuteReader
            Catch ExcComandoVersioneSQL As Exception     'In caso di problemi
                ErroreFunzione_internal = True          'Intercetto l'errore
                StringaErrore_internal = ExcComandoVersioneSQL.Message       'Salvo la desrizione dell'errore
            End Try
            If Not ErroreFunzione_internal Then         'Non ci sono stato errori
                With TabellaSQL_internal
                    If .HasRows Then              'Controllo se ci siano righe di risposta
                        StringaErrore_internal = ""      'Creo una stringa vuota
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()  'Chiude il datareader
                End With
            End If
            ' 
            'Passo 2 - Creo una connessione e valorizzo i parametri
            '-------------------------------------------------------
            If Not ErroreFunzione_internal Then
                Try
                    ComandoVersioneSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' The command text is the bare procedure name resolved at the top, without the
                    ' [dbo] wrapper used in the check.
                    ComandoVersioneSQL.CommandType = CommandType.StoredProcedure
                Catch Exc As Exception  'In caso di problemi
                    ErroreFunzione_internal = True          'Intercetto l'errore
                    StringaErrore_internal = Exc.Message
                End Try

                If Not ErroreFunzione_internal Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Parameters.Item looks up by name the parameter that Add just returned, so
                    ' this sets the same object that ParametroSQL_internal holds.
                    ComandoVersioneSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SoftwareProvider"
                    ' VarChar sends the text as non-Unicode data, converted with the code page of
                    ' the server's collation. No Size is set, so SqlClient infers the length from
                    ' the value.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoVersioneSQL.Parameters.Item(NomeParametroSQL_internal).Value = SoftwareProvider

                    NomeParametroSQL_internal = "@TipoIcona"
                    ' SqlDbType.Image carries the byte array as a binary large value, and the
                    ' array is assigned with no Size set.
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoVersioneSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoIcona

                    NomeParametroSQL_internal = "@DescrizioneSoftwareProvider"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoVersioneSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Both string inputs use the same non-Unicode type, so characters that the
                    ' server code page cannot represent are affected in the same way.
                    ComandoVersioneSQL.Parameters.Item(NomeParametroSQL_internal).Value = DescrizioneSoftwareProvider

                    'Passo 4 - Esecuzione delle modifiche
                    '-------------------------------------
                    Try
                        ' The call runs synchronously, and the result is again read only from
                        ' @Ritorno and @StringaErrore.
                        ComandoVersioneSQL.ExecuteNonQuery()
                        'Intercetto gli errori
                    Catch ExcEsecuzione As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        ' 1001 together with the exception text makes it possible to tell an
                        ' execution failure apart from a failure reported by the procedure.
                        StringaErrore_internal = ExcEsecuzione.Message
                    End Try
                    'Passo 5 - Ricostruzione dell'errore in uscita
                    '----------------------------------------------
                    If Not ErroreFunzione_internal Then
                        Try
                            ' A DBNull return code becomes -1 here, which then marks failure and
                            ' keeps the raw message.
                            NumeroErrore_internal = CType(ComandoVersioneSQL.Parameters("@Ritorno").Value, Integer)
                            'Intercetto gli errori
                        Catch Exc As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Exc.Message
                        End Try

                        Try
                            StringaErrore_internal = CType(ComandoVersioneSQL.Parameters("@StringaErrore").Value, String)
                            'Intercetto gli errori
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' For example, @Ritorno = 2 clears the flag, while -3 sets it and is still
                        ' mapped to its description.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Only -1 and -2 keep the text read from @StringaErrore. Every other code
                        ' is replaced by the mapped description.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            'Chiude la connessione al database
            ConnessioneSQL.Close()

        Else
            ' This path leaves the flag set with NumeroErrore_internal at 0 and the Open exception
            ' message.
            ErroreFunzione_internal = True
        End If
    End Sub


#End Region

End Class
