Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35
Imports LanleRix.StoredProcedures.RichiamoSP35

Partial Public Class SP35


#Region "Variabili interne"

    ' ----------------------------------------------------------------------
    ' Parametri Input/Output/InputOutput e Return Value delle chiamate
    ' alle Stored Procedure
    '
    ' degli Oggetti presenti nel Database
    ' >=200000 nella funzione sotto indicata, False se Ok.
    ' Questa proprietà corrisponde al Return Value della funzione incapsulata nella chiamata
    '
    '
#End Region


#Region "SP SQL Server"

    Friend Sub SPChiamataMiaModificaTipoProblema350(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                              ByVal SIDOrganizzazione As System.Guid, _
                                              ByVal SIDTipoChiamata As System.Guid, _
                                              ByVal AnnoRiferimento As Short, _
                                              ByVal NumeroChiamata As Integer, _
                                              ByVal SIDTipoProblema1 As System.Guid, _
                                              ByVal SIDTipoProblema2 As System.Guid, _
                                              ByVal SIDTipoProblema3 As System.Guid, _
                                              ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                              ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                              ByVal SIDGruppoSupporto As System.Guid, _
                                              ByVal SIDFornitoreSupporto As System.Guid, _
                                              ByVal SIDContratto As System.Guid, _
                                              ByVal SIDCopertura As System.Guid, _
                                              ByVal SIDPriorità As System.Guid, _
                                              ByVal CodiceChiamataEsterna As String, _
                                              ByVal DataScadenzaAttività As Date, _
                                              ByVal PercentualeCompletamento As Byte, _
                                              ByVal TestoWorkinfo As String, _
                                              ByVal SwPublic As Boolean)

        ' ----------------------------------------------------------------------
        ' Variabili locali
        ' ----------------------------------------------------------------------
        ' 
        Dim ConnessioneSQL As SqlConnection
        ' The same variable is reused, first for the existence query and then for the procedure
        ' call.
        Dim ComandoSQL As SqlCommand
        ' Starts as False. It becomes True only if Open throws, and then only the final Else runs.
        Dim ErroreConnessione As Boolean
        ' 
        ' ----------------------------------------------------------------------
        ' Valorizzazione degli attributi dell'oggetto
        ' ----------------------------------------------------------------------
        ' 
        ' Nome del Comando con la Stored Procedure SQL da chiamare
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaModificaTipoProblema).NomeOggetto
        ' Insieme degli eventuali errori rilevati che, se presenti, devono 
        ' sempre essere gestiti dall'oggetto Error che ne conseguirà
        ErroreFunzione_internal = False
        ' Cleared for each call so that a flag or code from an earlier call cannot carry over.
        ' StringaErrore_internal is not cleared here.
        NumeroErrore_internal = 0
        '
        ' --------------------------------------------------
        ' Caso: Esecuzione della chiamata ad una SQL-SP.
        ' --------------------------------------------------

        ' Predispone una connessione sincrona
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Apre, subito, la connessione in modo da ottimizzare 
        ' le risorse utilizzando per la creazione del solo comando
        Try
            ' Any exception from Open is caught, so the connection error reaches the caller only
            ' through StringaErrore_internal.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ' Errore
            ErroreConnessione = True
            ' NumeroErrore_internal stays 0 on this path. A connection failure is only
            ' distinguishable by the flag and the message.
            StringaErrore_internal = ex.Message
        End Try
        '
        ' Predispone ed esegue, se non ci sono stati errori, il comando
        If Not ErroreConnessione Then

            ' ----------------------------------------------------------------------
            ' Verifica prima dell'esecuzione che il comando sia disponibile
            ' nella versione effettivamente installata sul server
            ' ----------------------------------------------------------------------
            '
            ' Costruisce la stringa SQL per la verifica che la stored procedure
            ' sia disponibile per la versione del server
            StringaSQL_internal = "Select * from Sysobjects"

            ' ||||||||||||||||||||||||||||||||||||||||||||||||||||
            ' Il nome della stored procedure in argomento è passato come parametro
            ' ||||||||||||||||||||||||||||||||||||||||||||||||||||
            StringaSQL_internal &= " where id = object_id(@NomeOggettoComando)"


            ' Predispone il comando
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is passed as a parameter rather than joined into the query text. The
            ' brackets and dbo prefix make object_id look only in the dbo schema, so a procedure
            ' in another schema counts as missing.
            ComandoSQL.Parameters.Add("@NomeOggettoComando", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            '
            ' Apre il dataReader
            Try
                ' If the call fails, TabellaSQL_internal is not assigned by this call, and the
                ' With block below is skipped because the flag is set.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ' Errore
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            '
            If Not ErroreFunzione_internal Then
                ' Salva il risultato dalla tabella del datareader e
                ' segnala che il comando è disponibile
                With TabellaSQL_internal
                    ' Salva il risultato dell'apertura del datareader e
                    ' verifica che ci sia almeno una riga nel dataReader
                    If .HasRows Then
                        ' Il database ha la Stored Procedure
                        StringaErrore_internal = ""
                        ' A row exists only when object_id matched, because object_id returns NULL
                        ' for an unknown name and "id = NULL" matches no row.
                        ErroreFunzione_internal = False
                    Else
                        ' Il database non ha la Stored Procedure
                        ' Esce con errore
                        ErroreFunzione_internal = True
                        ' The procedure is not run at all in this case. NumeroErrore_internal
                        ' stays 0, and the message comes from the resource file.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Chiude il recordset
                    .Close()
                End With
            End If

            '
            ' ----------------------------------------------------------------------
            ' Ora procede con la normale esecuzione del comando
            ' ----------------------------------------------------------------------
            '
            If Not ErroreFunzione_internal Then

                ' Predispone il comando per la stored procedure
                Try
                    ' Reuses the open connection. This is only possible because the existence
                    ' reader was closed first.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' Specifica che e' una stored procedure
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ' Errore
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                '
                If Not ErroreFunzione_internal Then
                    ' Aggiunge un parametro per la gestione di un ritorno di errore
                    ' di tipo esecuzione della Stored Procedure SQL
                    NomeParametroSQL_internal = "@Ritorno"
                    ' @Ritorno is an Output parameter, not a ReturnValue. The procedure must
                    ' declare @Ritorno OUTPUT, or execution fails on the extra parameter.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The 0 here is also what is read back if the procedure never assigns
                    ' @Ritorno, and 0 is treated as an error below.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '
                    ' Aggiunge un parametro per la gestione di un ritorno di errore
                    ' con descrizione dell'errore segnalato sul server e non
                    ' direttamente dalla Stored Procedure SQL
                    NomeParametroSQL_internal = "@StringaErrore"
                    ' Receives the server-side error description. The procedure must declare it as
                    ' an OUTPUT parameter too.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output NVarChar needs an explicit size. Without it, ADO.NET infers size 0
                    ' from the empty value and refuses to execute. Server messages longer than
                    ' 4000 characters are truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SwTestaDirittiEsecuzione bit
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    ' From here on, parameters are matched to the procedure by name, so every name
                    ' must match its declaration exactly, including the accented characters.
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Indexing Parameters by name reaches the same object that Add returned, so
                    ' this is equivalent to setting ParametroSQL_internal.Value.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDOrganizzazione uniqueidentifier
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoChiamata uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @AnnoRiferimento smallint
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Input is already the default direction. Setting it here changes nothing.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @NumeroChiamata int
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoProblema1 uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoProblema2 uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoProblema3 uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoGruppoSupporto1 uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoGruppoSupporto2 uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDGruppoSupporto uniqueidentifier
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDFornitoreSupporto uniqueidentifier
                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDContratto uniqueidentifier
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDCopertura uniqueidentifier
                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDCopertura
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDPriorità uniqueidentifier
                    NomeParametroSQL_internal = "@SIDPriorità"
                    ' The name contains an accented character, so the procedure's parameter name
                    ' must use the same character.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPriorità
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @CodiceChiamataEsterna nvarchar 4000
                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    ' No size is given, so it is inferred from the length of the value. If the
                    ' string is Nothing, the value is null and ADO.NET does not send the
                    ' parameter, so the procedure needs a default for it.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @DataScadenzaAttività datetime
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    ' SQL datetime starts in 1753. A Date default (year 1) cannot be converted,
                    ' and the error surfaces when ExecuteNonQuery throws.
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @PercentualeCompletamento tinyint
                    NomeParametroSQL_internal = "@PercentualeCompletamento"
                    ' Byte and tinyint both span 0 to 255. No check limits the percentage to 100
                    ' here.
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = PercentualeCompletamento
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @TestoWorkinfo nvarchar 4000
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    ' Same as @CodiceChiamataEsterna: the size is inferred from the value, and
                    ' Nothing leaves the parameter unsent.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SwPublic bit
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    '
                    ' Esegue il comando SQL
                    Try
                        ' Any server error raised inside the procedure surfaces here as an
                        ' exception, not through @Ritorno.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ' Errore
                        ErroreFunzione_internal = True
                        ' 1001 is positive, yet it marks a failure. Callers must test
                        ' ErroreFunzione_internal, not the sign of NumeroErrore_internal.
                        NumeroErrore_internal = 1001
                        ' The exception text is followed by a resource hint about timeouts.
                        StringaErrore_internal = ex.Message & " " & My.Resources.Resources.Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix
                    End Try
                    '
                    ' ----------------------------------------------------------------------
                    ' Poi verifica l'eventuale errore di ritorno sia SQL, che applicativo
                    ' ----------------------------------------------------------------------
                    '
                    If Not ErroreFunzione_internal Then
                        ' Legge il parametro impostato in ritorno
                        ' che rappresenta l'esito della Stored Procedure SQL
                        Try
                            ' Implicit conversion from Object. A DBNull value throws and lands in
                            ' the Catch as -1.
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            ' Errore
                            NumeroErrore_internal = -1
                            ' The next read replaces this text with @StringaErrore or with an
                            ' empty string, so the exception message does not survive.
                            StringaErrore_internal = ex.Message
                        End Try
                        '
                        ' Legge il parametro impostato in ritorno
                        ' che rappresenta la descrizione dell'errore sul server SQL
                        Try
                            ' A DBNull value throws here, and the description becomes an empty
                            ' string.
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            '
                            ' Errore
                            StringaErrore_internal = ""
                        End Try
                        '
                        ' Verifica il successo dell'operazione
                        If NumeroErrore_internal > 0 Then
                            ' Tutto Ok
                            ErroreFunzione_internal = False
                        Else
                            ' Segnala l'errore
                            ErroreFunzione_internal = True
                        End If
                        '
                        ' Solo se richiesto, estrae la descrizione 
                        ' dell'errore dalla libreria
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            ' \/ Qui si fa riferimento a due diversi tipi di ritorno da Stored Procedure SQL
                            ' \/ Errori standard in formato -1..-xxx
                            ' \/ Errori code in formato 1..xxx
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Chiude la connessione
            ConnessioneSQL.Close()
        Else
            ' Errore
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Same steps as the synchronous method, but it starts the procedure with BeginExecuteNonQuery
    ''' and waits up to AsyncQueryTimeOut_internal. If that limit is passed, it reports -1002
    ''' instead of the procedure's result.
    ''' </summary>
    Friend Sub SPChiamataMiaModificaTipoProblema350_ASYNC(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                              ByVal SIDOrganizzazione As System.Guid, _
                                              ByVal SIDTipoChiamata As System.Guid, _
                                              ByVal AnnoRiferimento As Short, _
                                              ByVal NumeroChiamata As Integer, _
                                              ByVal SIDTipoProblema1 As System.Guid, _
                                              ByVal SIDTipoProblema2 As System.Guid, _
                                              ByVal SIDTipoProblema3 As System.Guid, _
                                              ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                              ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                              ByVal SIDGruppoSupporto As System.Guid, _
                                              ByVal SIDFornitoreSupporto As System.Guid, _
                                              ByVal SIDContratto As System.Guid, _
                                              ByVal SIDCopertura As System.Guid, _
                                              ByVal SIDPriorità As System.Guid, _
                                              ByVal CodiceChiamataEsterna As String, _
                                              ByVal DataScadenzaAttività As Date, _
                                              ByVal PercentualeCompletamento As Byte, _
                                              ByVal TestoWorkinfo As String, _
                                              ByVal SwPublic As Boolean)

        ' ----------------------------------------------------------------------
        ' Variabili locali
        ' ----------------------------------------------------------------------
        ' 
        Dim ConnessioneSQL As SqlConnection
        ' The same variable is reused for the existence query and the procedure call, as in the
        ' synchronous method.
        Dim ComandoSQL As SqlCommand
        ' Starts as False. It becomes True only if Open throws.
        Dim ErroreConnessione As Boolean
        '
        ' Stato del Thread asincrono
        Dim AsyncResult As IAsyncResult
        ' Oggetto asincrono
        Dim SPSql As New SP(ConnectionTimeOut_internal)
        ' 
        ' ----------------------------------------------------------------------
        ' Valorizzazione degli attributi dell'oggetto
        ' ----------------------------------------------------------------------
        ' 
        ' Nome del Comando con la Stored Procedure SQL da chiamare
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaModificaTipoProblema).NomeOggetto
        ' Insieme degli eventuali errori rilevati che, se presenti, devono 
        ' sempre essere gestiti dall'oggetto Error che ne conseguirà
        ErroreFunzione_internal = False
        ' Cleared for each call. StringaErrore_internal is cleared only once the procedure is
        ' found.
        NumeroErrore_internal = 0
        '
        ' --------------------------------------------------
        ' Caso: Esecuzione della chiamata ad una SQL-SP.
        ' --------------------------------------------------

        ' Predispone una connessione asincrona
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        ' Apre, subito, la connessione in modo da ottimizzare 
        ' le risorse utilizzando per la creazione del solo comando
        Try
            ' Any exception from Open is caught. The error reaches the caller only through
            ' StringaErrore_internal and the final Else.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ' Errore
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        '
        ' Predispone ed esegue, se non ci sono stati errori, il comando
        If Not ErroreConnessione Then

            ' ----------------------------------------------------------------------
            ' Verifica prima dell'esecuzione che il comando sia disponibile
            ' nella versione effettivamente installata sul server
            ' ----------------------------------------------------------------------
            '
            ' Costruisce la stringa SQL per la verifica che la stored procedure
            ' sia disponibile per la versione del server
            StringaSQL_internal = "Select * from Sysobjects"

            ' ||||||||||||||||||||||||||||||||||||||||||||||||||||
            ' Il nome della stored procedure in argomento è passato come parametro
            ' ||||||||||||||||||||||||||||||||||||||||||||||||||||
            StringaSQL_internal &= " where id = object_id(@NomeOggettoComando)"


            ' Predispone il comando
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' Same dbo-only existence check as the synchronous method, with the name passed as a
            ' parameter.
            ComandoSQL.Parameters.Add("@NomeOggettoComando", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            '
            ' Apre il dataReader
            Try
                ' The reader must be closed before the procedure command runs on this connection.
                ' The With block below does that.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ' Errore
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            '
            If Not ErroreFunzione_internal Then
                ' Salva il risultato dalla tabella del datareader e
                ' segnala che il comando è disponibile
                With TabellaSQL_internal
                    ' Salva il risultato dell'apertura del datareader e
                    ' verifica che ci sia almeno una riga nel dataReader
                    If .HasRows Then
                        ' Il database ha la Stored Procedure
                        StringaErrore_internal = ""
                        ' A row exists only when object_id found the name.
                        ErroreFunzione_internal = False
                    Else
                        ' Il database non ha la Stored Procedure
                        ' Esce con errore
                        ErroreFunzione_internal = True
                        ' The procedure is not started. NumeroErrore_internal stays 0.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Chiude il recordset
                    .Close()
                End With
            End If

            '
            ' ----------------------------------------------------------------------
            ' Ora procede con la normale esecuzione del comando
            ' ----------------------------------------------------------------------
            '
            If Not ErroreFunzione_internal Then

                ' Predispone il comando per la stored procedure
                Try
                    ' Reuses the connection after the existence reader was closed.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' Specifica che e' una stored procedure
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ' Errore
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                '
                If Not ErroreFunzione_internal Then
                    ' Aggiunge un parametro per la gestione di un ritorno di errore
                    ' di tipo esecuzione della Stored Procedure SQL
                    NomeParametroSQL_internal = "@Ritorno"
                    ' @Ritorno is an Output parameter and must be declared OUTPUT in the
                    ' procedure.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' If the procedure never assigns @Ritorno, the value is 0, and 0 counts as an
                    ' error.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '
                    ' Aggiunge un parametro per la gestione di un ritorno di errore
                    ' con descrizione dell'errore segnalato sul server e non
                    ' direttamente dalla Stored Procedure SQL
                    NomeParametroSQL_internal = "@StringaErrore"
                    ' Receives the server-side description. It must be declared OUTPUT in the
                    ' procedure.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The explicit size is needed for an output NVarChar. Without it, ADO.NET
                    ' infers size 0 from the empty value and execution is refused.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SwTestaDirittiEsecuzione bit
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    ' Parameters are matched by name, so each name must match the procedure's
                    ' declaration exactly.
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDOrganizzazione uniqueidentifier
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoChiamata uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @AnnoRiferimento smallint
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Input is the default direction. This line changes nothing.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @NumeroChiamata int
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoProblema1 uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoProblema2 uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoProblema3 uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoGruppoSupporto1 uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDTipoGruppoSupporto2 uniqueidentifier
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDGruppoSupporto uniqueidentifier
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDFornitoreSupporto uniqueidentifier
                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDContratto uniqueidentifier
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDCopertura uniqueidentifier
                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDCopertura
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SIDPriorità uniqueidentifier
                    NomeParametroSQL_internal = "@SIDPriorità"
                    ' The accented name must match the procedure's parameter name exactly.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPriorità
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @CodiceChiamataEsterna nvarchar 4000
                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    ' The size is inferred from the value. A Nothing string leaves the parameter
                    ' unsent, so the procedure needs a default for it.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @DataScadenzaAttività datetime
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    ' SQL datetime starts in 1753. A Date default cannot be converted, so the call
                    ' fails.
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @PercentualeCompletamento tinyint
                    NomeParametroSQL_internal = "@PercentualeCompletamento"
                    ' Byte and tinyint both span 0 to 255. Nothing here limits the value to 100.
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = PercentualeCompletamento
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @TestoWorkinfo nvarchar 4000
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    ' The size is inferred from the value. Nothing leaves the parameter unsent.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                    '
                    ' Aggiunge il parametro del comando SQL
                    ' @SwPublic bit
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    '
                    ' Esegue il comando SQL
                    Try
                        ' Returns as soon as the command is started. If it throws, AsyncResult
                        ' stays Nothing, and the wait below is skipped because the flag is set.
                        AsyncResult = ComandoSQL.BeginExecuteNonQuery
                    Catch ex As Exception
                        ' Errore
                        ErroreFunzione_internal = True
                        ' A positive code that still marks a failure. Callers must test
                        ' ErroreFunzione_internal.
                        NumeroErrore_internal = 1001
                        ' Unlike the synchronous method, no timeout hint is appended to the
                        ' message.
                        StringaErrore_internal = ex.Message
                    End Try
                    '
                    ' ----------------------------------------------------------------------
                    ' Poi verifica l'eventuale errore di ritorno sia SQL, che applicativo
                    ' ----------------------------------------------------------------------
                    '
                    If Not ErroreFunzione_internal Then
                        '
                        ' Verifica che la chiamata termini entro il tempo indicato
                        If SPSql.AttendiRitardoQueryAsincrona(AsyncResult, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
                            ' Termina il Thread lanciando in esecuzione il comando sincrono
                            ' per capire l'eventuale errore SQL
                            Try
                                ' Reached only when the wait reported completion. Server errors
                                ' from the procedure are raised here, and the output parameters
                                ' hold values only after this call.
                                ComandoSQL.EndExecuteNonQuery(AsyncResult)
                            Catch ex As Exception
                                ' Errore
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try
                            '
                            If Not ErroreFunzione_internal Then
                                ' Legge il parametro impostato in ritorno
                                ' che rappresenta l'esito della Stored Procedure SQL
                                Try
                                    ' Read only after EndExecuteNonQuery. A DBNull value throws
                                    ' and lands in the Catch as -1.
                                    NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                                Catch ex As Exception
                                    ' Errore
                                    NumeroErrore_internal = -1
                                    ' The next read replaces this message with @StringaErrore or
                                    ' with an empty string.
                                    StringaErrore_internal = ex.Message
                                End Try
                                '
                                ' Legge il parametro impostato in ritorno
                                ' che rappresenta la descrizione dell'errore sul server SQL
                                Try
                                    ' A DBNull value throws, leaving an empty description.
                                    StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    '
                                    ' Errore
                                    StringaErrore_internal = ""
                                End Try
                                '
                                ' Verifica il successo dell'operazione
                                If NumeroErrore_internal > 0 Then
                                    ' Tutto Ok
                                    ErroreFunzione_internal = False
                                Else
                                    ' Segnala l'errore
                                    ErroreFunzione_internal = True
                                    ' Solo se richiesto, estrae la descrizione 
                                    ' dell'errore dalla libreria
                                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                                        ' \/ Qui si fa riferimento a due diversi tipi di ritorno da Stored Procedure SQL
                                        ' \/ Errori standard in formato -1..-xxx
                                        ' \/ Errori code in formato 1..xxx
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If
                        Else
                            SPSql.AnnullaQueryAsincrona(ComandoSQL, AsyncResult)
                            ' Si e' verificato un ritardo con una chiamata asincrona
                            ErroreFunzione_internal = True
                            ' -1002 separates the time-limit case from the 1001 exception codes.
                            ' The call is cancelled on this path.
                            NumeroErrore_internal = -1002
                            ' The message comes from the resource file. No server description is
                            ' read on this path.
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Chiude la connessione
            ConnessioneSQL.Close()
        Else
            ' Errore
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region


End Class
