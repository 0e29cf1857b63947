' Executes one stored procedure, whose name is read from Schema_internal, with a fixed set of
' input parameters plus two output parameters, either blocking or asynchronously with a time
' limit. Both forms follow the same order: open a connection, confirm in sysobjects that the
' procedure exists under dbo, build the parameters, execute, then read @Ritorno and
' @StringaErrore. Neither method returns a value; the outcome is left in the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so callers read them
' after a call and before the next one on the same instance. A positive @Ritorno counts as
' success, while zero or a negative value marks failure. Caught failures set the error flag, and
' later steps are skipped by testing that flag.
Imports System.Data.SqlClient
Partial Public Class SP35
#Region " Dichiarazione Oggetti Interni "
	'Variabili di errore
	'Variabili alla struttura SqlCommand
#End Region
    ''' <summary>
    ''' Blocking variant: every step runs on the calling thread, and ExecuteNonQuery waits as long
    ''' as the command timeout allows. A failed Open and a missing procedure leave
    ''' NumeroErrore_internal at 0, while a failed execution uses 1001, so callers can tell these
    ''' cases apart by number as well as by the error flag.
    ''' </summary>
    Friend Sub SPChiamataModificaTipoProblema350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal PercentualeCompletamento As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        'SPChiamataModificaTipoProblema
        Dim myConnection As SqlConnection
        ' Reused for two commands in turn: first the sysobjects lookup, then the stored procedure
        ' call on the same connection.
        Dim myCommand As SqlCommand
        ' Set only by a failed Open; it decides whether the whole body runs or whether the final
        ' Else marks the call as failed.
        Dim ErroreConnessione As Boolean
        ' The procedure name is resolved first, from the schema entry for this object code,
        ' because both the existence check and the command text need it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataModificaTipoProblema).NomeOggetto
        ' The outcome fields are shared with other calls on this instance, so they are reset here;
        ' StringaErrore_internal is not reset, but every path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' StringaConnessione builds the connection string from the server and database names; the
        ' asynchronous variant uses a different builder for the same inputs.
        myConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try 'Provo a connettermi.
            ' Any exception from Open, such as an unreachable server or a login failure, is caught
            ' here rather than propagated to the caller.
            myConnection.Open()
        Catch ex As Exception
            'Qui cattura errore di connessione, ma comunque va in errore
            ErroreConnessione = True
            ' Only the message is kept here; the error flag is set in the Else branch at the end,
            ' which leaves NumeroErrore_internal at 0.
            StringaErrore_internal = ex.Message
        End Try
        'Ho aperto la connessione
        If Not ErroreConnessione Then
            'Carico camandi
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            ' The object name goes in as a parameter, not into the query text, and object_id
            ' returns NULL for an unknown name, so a missing procedure gives zero rows instead of
            ' an exception.
            myCommand = New SqlCommand(StringaSQL_internal, myConnection)
            ' The name is qualified as [dbo].[name]; for example a resolved name ProcX is checked
            ' as [dbo].[ProcX], so a procedure with that name under another schema is not found.
            myCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                'Eseguo la query
                TabellaSQL_internal = myCommand.ExecuteReader()
            Catch ex As Exception
                'Qui cattura errore di connessione, ma comunque va in errore
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            ' Runs only when the lookup query executed; if ExecuteReader threw, no reader is open
            ' and the failure text is the exception message.
            If Not ErroreFunzione_internal Then 'Ha eseguito la query
                With TabellaSQL_internal
                    ' Only the presence of a row matters; no column of sysobjects is read.
                    If .HasRows Then
                        'ok
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' A missing procedure is reported with a resource text while
                        ' NumeroErrore_internal stays 0, and the procedure is never called.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the procedure
                    ' command, because a SqlConnection without multiple active result sets allows
                    ' only one open reader at a time.
                    .Close()
                End With
            End If
            ' qui devo valorizzare i parametri della stored procedure
            If Not ErroreFunzione_internal Then 'Tutto Ok
                'Imposto e valorizzo parametri
                Try
                    ' A new command replaces the lookup command; with CommandType.StoredProcedure
                    ' the text is just the procedure name, and SqlClient binds the parameters
                    ' below by name, so each name must match the procedure's declaration while
                    ' their order does not matter.
                    myCommand = New SqlCommand(NomeComando_internal, myConnection)
                    myCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then 'Tutto Ok
                    ' @Ritorno and @StringaErrore receive the procedure's result code and message;
                    ' the 0 assigned as Value is not the result, which is read back only after
                    ' execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Variable-length output parameters need an explicit Size; with 4000 the
                    ' message returned by the procedure can hold at most 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Inputs are added by name and then assigned through the collection indexer;
                    ' Direction defaults to Input, so the explicit Input settings further down
                    ' change nothing.
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    myCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    myCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    ' Each Guid is sent as UniqueIdentifier; Guid is a value type, so these
                    ' parameters always carry a value and cannot express SQL NULL from this
                    ' method.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto
                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDCopertura
                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDPriorità
                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No Size is given for this NVarChar input, so SqlClient derives it from the
                    ' string passed in.
                    myCommand.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    ' Date is sent as SQL datetime, whose range starts much later than that of
                    ' Date; a value before that range makes the execution below fail, and the
                    ' failure is reported as error 1001.
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività
                    NomeParametroSQL_internal = "@PercentualeCompletamento"
                    ' Byte maps to TinyInt, so any value from 0 to 255 is sent; the method does
                    ' not restrict it to a percentage range.
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = PercentualeCompletamento
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' Runs the procedure and waits for it to finish; once it returns, the
                        ' output parameters hold the values the procedure assigned.
                        myCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 marks a failure of the execution itself, such as a server error, a
                        ' timeout or a parameter conversion, rather than a code returned through
                        ' @Ritorno; the outputs are then not read, and a resource hint about
                        ' timeouts is appended to the message.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message & " " & My.Resources.Resources.Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' A DBNull in @Ritorno, for example when the procedure never assigns
                            ' it, fails this cast and becomes the local code -1.
                            NumeroErrore_internal = CType(myCommand.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' The procedure's own message replaces any earlier text; a DBNull
                            ' message fails the cast and leaves an empty string.
                            StringaErrore_internal = CType(myCommand.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive code counts as success: for example @Ritorno = 1 clears
                        ' the flag, while 0, -1 or -5 set it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' This runs after the success test, so successes also get their text from
                        ' StringaDescrizioneErrore35; only -1 and -2 keep the message read above.
                        ' Example: @Ritorno = 3 replaces the procedure's text with the description
                        ' for code 3, while -2 keeps @StringaErrore as returned.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If 'Se tutto bene
            End If 'Se tutto bene
            ' The connection is closed only on this path; when Open failed, there is nothing to
            ' close.
            myConnection.Close()
        Else
            ' Reached only when Open failed: NumeroErrore_internal stays 0, and
            ' StringaErrore_internal holds the connection exception text.
            ErroreFunzione_internal = True
        End If
    End Sub
    ''' <summary>
    ''' Asynchronous variant with the same parameters, lookup and parameter list; it starts the
    ''' procedure with BeginExecuteNonQuery, waits up to AsyncQueryTimeOut_internal, and reports
    ''' -1002 when that limit is passed. The method still does not return until the wait ends, so
    ''' the caller stays blocked during it.
    ''' </summary>
    Friend Sub SPChiamataModificaTipoProblema350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal PercentualeCompletamento As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        'SPChiamataModificaTipoProblema
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim ErroreConnessione As Boolean
        ' Holds the handle of the pending execution, which the wait, EndExecuteNonQuery and the
        ' cancellation all need; it stays unset when BeginExecuteNonQuery fails, and those steps
        ' are then skipped.
        Dim myResult As IAsyncResult
        ' A local helper instance built with ConnectionTimeOut_internal; it is used only for the
        ' wait and the cancellation below.
        Dim myLocalSP As New SP(ConnectionTimeOut_internal)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataModificaTipoProblema).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' The connection string comes from StringaConnessioneAsincrona instead of
        ' StringaConnessione; the Begin and End calls below run on this connection.
        myConnection = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try 'Provo a connettermi.
            myConnection.Open()
        Catch ex As Exception
            'Qui cattura errore di connessione, ma comunque va in errore
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        'Ho aperto la connessione
        If Not ErroreConnessione Then
            'Carico camandi
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            myCommand = New SqlCommand(StringaSQL_internal, myConnection)
            myCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                'Eseguo la query
                TabellaSQL_internal = myCommand.ExecuteReader()
            Catch ex As Exception
                'Qui cattura errore di connessione, ma comunque va in errore
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then 'Ha eseguito la query
                With TabellaSQL_internal
                    ' The existence check runs synchronously through ExecuteReader; only the
                    ' procedure call itself is asynchronous.
                    If .HasRows Then
                        'ok
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            ' qui devo valorizzare i parametri della stored procedure
            If Not ErroreFunzione_internal Then 'Tutto Ok
                'Imposto e valorizzo parametri
                Try
                    myCommand = New SqlCommand(NomeComando_internal, myConnection)
                    myCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then 'Tutto Ok
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    myCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    myCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto
                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDCopertura
                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SIDPriorità
                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività
                    NomeParametroSQL_internal = "@PercentualeCompletamento"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = PercentualeCompletamento
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    myCommand.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' Starts the procedure without waiting for it; a failure to start is
                        ' reported as 1001 with the bare exception text, without the resource hint
                        ' that the blocking variant appends.
                        myResult = myCommand.BeginExecuteNonQuery
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        ' True means the query finished within the limit. Only then are the
                        ' outputs read, since they are set only
                        ' after completion.
                        If myLocalSP.AttendiRitardoQueryAsincrona(myResult, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
                            Try
                                ' EndExecuteNonQuery completes the execution, raises any error the
                                ' server reported and makes the output parameters readable, so it
                                ' must run before @Ritorno and @StringaErrore are read.
                                myCommand.EndExecuteNonQuery(myResult)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                ' Server errors raised here also use 1001, the same number as a
                                ' failed start, so the two cases look alike to callers.
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try
                            If Not ErroreFunzione_internal Then
                                Try
                                    ' Result reading matches the blocking variant: a DBNull code
                                    ' becomes -1 and a DBNull message becomes an empty string.
                                    NumeroErrore_internal = CType(myCommand.Parameters("@Ritorno").Value, Integer)
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try
                                Try
                                    StringaErrore_internal = CType(myCommand.Parameters("@StringaErrore").Value, String)
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' On success the message returned by the procedure is kept
                                ' unchanged; for example @Ritorno = 3 leaves @StringaErrore as it
                                ' was read.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    ' Translation into a description happens only on this failure
                                    ' branch; for example 0 or -5 are described by
                                    ' StringaDescrizioneErrore35, while -1 and -2 keep the text
                                    ' read above.
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If
                        Else
                            ' The outputs are never read on this path, since the execution did not
                            ' complete within the limit, and StringaDescrizioneErrore35 is not
                            ' consulted for -1002.
                            myLocalSP.AnnullaQueryAsincrona(myCommand, myResult)
                            ErroreFunzione_internal = True
                            ' -1002 marks the time limit. The pending command is cancelled before the
                            ' connection is closed below.
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If 'Se tutto bene
            End If 'Se tutto bene
            ' Closed on every path that opened the connection, including the time-limit path.
            myConnection.Close()
        Else
            ' The connection-failure outcome matches the blocking variant: the flag is set,
            ' NumeroErrore_internal is 0, and the text is the Open exception message.
            ErroreFunzione_internal = True
        End If
    End Sub
End Class
