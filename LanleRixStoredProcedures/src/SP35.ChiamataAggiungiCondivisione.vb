' Runs a SQL Server stored procedure whose name comes from the schema table. It first checks
' through Sysobjects that the procedure exists under dbo, then passes a call's type, year, number,
' workstation, work-info text and public flag along with the standard return-code and error-text
' outputs. Every method follows the same steps: open a connection, check the object, build the
' parameters, execute, then turn @Ritorno and @StringaErrore into the class fields. Nothing is
' returned; the outcome is left in ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which each call resets and overwrites, so a caller reads them right
' after the call.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Public Class SP35

#Region "SPChiamataAggiungiCondivisione350"

    Friend Sub SPChiamataAggiungiCondivisione350(ByVal NomeServer As String, _
                                                 ByVal NomeDataBase As String, _
                                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                 ByVal SIDOrganizzazione As Guid, _
                                                 ByVal SIDTipoChiamata As Guid, _
                                                 ByVal AnnoRiferimento As Short, _
                                                 ByVal NumeroChiamata As Integer, _
                                                 ByVal SIDPostazione As Guid, _
                                                 ByVal TestoWorkinfo As String, _
                                                 ByVal SwPublic As Boolean)

        Dim objConnessione As SqlClient.SqlConnection
        Dim objComando As SqlClient.SqlCommand

        ' The name is resolved before anything else because the existence check and the command
        ' both use it, and the error description step reads it again at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAggiungiCondivisione).NomeOggetto

        ' Reset here so a failure left over from an earlier call on the same instance cannot block
        ' this one; StringaErrore_internal is not reset because every path below writes it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '***************************************************************
        ' PARTE INIZIALE DI OGNI PROCEDURA CHE ACCEDE AL DATABASE
        '***************************************************************

        ' Apro la connessione che servirà per creare i comandi
        ' ----------------------------------------------------
        objConnessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' A failed open sets the error flag with the exception text and skips all later steps; the
        ' connection object is still closed at the end of the method.
        Try
            objConnessione.Open()

        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        ' Eseguo la query per verificare la presenza della chiave nella tabella delle stringhe di connessione  
        ' -------------------------------------------------------------------------------------------------
        If Not ErroreFunzione_internal Then

            ' object_id gives NULL for a name that does not exist, so the WHERE matches no row and
            ' the reader comes back empty, which is how absence is detected.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            objComando = New SqlClient.SqlCommand(StringaSQL_internal, objConnessione)
            ' The name is sent as a parameter and wrapped as [dbo].[name], so the lookup finds the
            ' object only in the dbo schema.
            objComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                TabellaSQL_internal = objComando.ExecuteReader

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal
                    ' No row means the procedure is not in this database; the resource message is
                    ' stored and the call stops before any parameter is built.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a connection holds one open reader at a time unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With

            End If

        End If

        ' Gestisco i Parametri della Stored Procedure
        ' --------------------------------------------
        If Not ErroreFunzione_internal Then

            Try
                ' A new command replaces the lookup command; CommandType.StoredProcedure makes its
                ' text a procedure name, so the parameters below are bound by name and must match
                ' the names the procedure declares.
                objComando = New SqlClient.SqlCommand(NomeComando_internal, objConnessione)
                objComando.CommandType = CommandType.StoredProcedure

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' Imposto Parametri della Stored Procedure
                ' ----------------------------------------
                ' Parametri standard delle funzioni che ritornano Dati o che Modificano Dati
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' @Ritorno receives the procedure's result code and is read back by this same name
                ' after execution, so renaming it here means renaming it in the read below too.
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit Size, or SqlClient refuses
                ' to run the command; text the procedure returns beyond 4000 characters is cut to
                ' that length.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The value is set through the collection by name, which reaches the same
                ' parameter object just stored in ParametroSQL_internal.
                objComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione


                ' Imposto Parametri SQL Relativi alla query vera e propria
                ' ---------------------------------------------------------
                ' Parametri Input
                '
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                ' AnnoRiferimento arrives as a Short, which matches SmallInt, so any year the
                ' caller can pass is sent without conversion.
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The call identifiers are sent exactly as given; no range or existence check is
                ' made here, so any validation of type, year and number is left to the procedure.
                objComando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDPostazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

                NomeParametroSQL_internal = "@TestoWorkInfo"
                ' Sent as non-Unicode text; with no Size set, SqlClient sizes the parameter from
                ' the length of the string passed.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Boolean inputs go to Bit as 1 for True and 0 for False.
                objComando.Parameters(NomeParametroSQL_internal).Value = SwPublic


                '***************************************************************
                ' ESECUZIONE DEL COMANDO E RITORNO RISULTATI
                '***************************************************************
                Try
                    ' Blocks until the procedure ends; no CommandTimeout is set, so the SqlCommand
                    ' default applies. Any exception, including an error raised inside the
                    ' procedure, is reported as code 1001 with its message, and the outputs are
                    ' then not read.
                    objComando.ExecuteNonQuery()

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                ' Restituisce l'eventuale errore generato dalla procedura stessa
                If Not ErroreFunzione_internal Then

                    Try
                        ' Output values are filled only after execution finishes. CInt throws on
                        ' DBNull, for example when the procedure never assigns @Ritorno, and that
                        ' case becomes code -1.
                        NumeroErrore_internal = CInt(objComando.Parameters("@Ritorno").Value)

                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' Overwrites any message set just above, including the cast message of the
                        ' -1 case; a DBNull output makes CStr throw and leaves an empty string.
                        StringaErrore_internal = CStr(objComando.Parameters("@StringaErrore").Value)

                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a positive code counts as success: 1 clears the flag, while 0 or -5 set
                    ' it, so the procedure must return a value above zero to report success.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False

                    Else
                        ErroreFunzione_internal = True

                    End If

                    ' Codes -1 and -2 keep the text read from @StringaErrore. Every other code,
                    ' success codes included, has its text replaced by the description for this
                    ' procedure name; for example 3 becomes StringaDescrizioneErrore35(name, 3).
                    ' CType to CodiciErrore35 does not check that the number is a defined member.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, _
                                                                            CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

        End If


        '***************************************************************
        ' PARTE FINALE DI OGNI PROCEDURA CHE ACCEDE AL DATABASE
        '***************************************************************

        ' Chiudo la connessione
        ' ---------------------
        objConnessione.Close()

    End Sub

    ''' <summary>
    ''' Same procedure and parameters as the blocking version, but started with BeginExecuteNonQuery
    ''' and followed by a bounded wait; a run that is still pending when the wait gives up goes to
    ''' AnnullaQueryAsincrona and is reported as -1002. Here a positive code keeps the procedure's
    ''' own text, and only codes of zero or below are translated into descriptions.
    ''' </summary>
    Friend Sub SPChiamataAggiungiCondivisione350_ASYNC(ByVal NomeServer As String, _
                                                       ByVal NomeDataBase As String, _
                                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                       ByVal SIDOrganizzazione As Guid, _
                                                       ByVal SIDTipoChiamata As Guid, _
                                                       ByVal AnnoRiferimento As Short, _
                                                       ByVal NumeroChiamata As Integer, _
                                                       ByVal SIDPostazione As Guid, _
                                                       ByVal TestoWorkinfo As String, _
                                                       ByVal SwPublic As Boolean)

        Dim objConnessione As SqlClient.SqlConnection
        Dim objComando As SqlClient.SqlCommand
        Dim EsitoOperazione As Boolean
        Dim DatiRisultato As IAsyncResult
        ' Built with the connection timeout field; only its wait and annul methods are used below.
        Dim objStoredProcedure As New SP(ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAggiungiCondivisione).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '***************************************************************
        ' PARTE INIZIALE DI OGNI PROCEDURA CHE ACCEDE AL DATABASE
        '***************************************************************

        ' Apro la connessione che servirà per creare i comandi
        ' ----------------------------------------------------
        objConnessione = New SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        ' Same open-and-flag pattern as the blocking version; the connection was built from
        ' StringaConnessioneAsincrona, and the Begin/End calls below run on it.
        Try
            objConnessione.Open()

        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        ' Eseguo la query per verificare la presenza della chiave nella tabella delle stringhe di connessione  
        ' -------------------------------------------------------------------------------------------------
        If Not ErroreFunzione_internal Then

            ' The existence check stays synchronous; only the procedure call itself runs
            ' asynchronously.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            objComando = New SqlClient.SqlCommand(StringaSQL_internal, objConnessione)
            objComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                TabellaSQL_internal = objComando.ExecuteReader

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
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If
                    .Close()
                End With

            End If

        End If

        ' Gestisco i Parametri della Stored Procedure
        ' --------------------------------------------
        If Not ErroreFunzione_internal Then

            Try
                ' From here through the parameter list the steps match the blocking version, so a
                ' parameter added or renamed there must be changed here too to keep the two
                ' methods in step.
                objComando = New SqlClient.SqlCommand(NomeComando_internal, objConnessione)
                objComando.CommandType = CommandType.StoredProcedure

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' Imposto Parametri della Stored Procedure
                ' ----------------------------------------
                ' Parametri standard delle funzioni che ritornano Dati o che Modificano Dati
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione


                ' Imposto Parametri SQL Relativi alla query vera e propria
                ' ---------------------------------------------------------
                ' Parametri Input
                '
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDPostazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

                NomeParametroSQL_internal = "@TestoWorkInfo"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SwPublic


                '***************************************************************
                ' ESECUZIONE DEL COMANDO E RITORNO RISULTATI
                '***************************************************************
                Try
                    ' Returns at once with a handle to the pending work; a failure to start is
                    ' recorded as 1001, the same code as a failed execution.
                    DatiRisultato = objComando.BeginExecuteNonQuery()

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Gets the pending handle, the async timeout narrowed with CShort (which
                    ' throws if the field exceeds the Short range, above 32767) and the sleep
                    ' interval; its Boolean result chooses between collecting the result and
                    ' giving up.
                    EsitoOperazione = objStoredProcedure.AttendiRitardoQueryAsincrona(DatiRisultato, _
                                                                                      CShort(AsyncQueryTimeOut_internal), _
                                                                                      SleepThreadTimeOut_internal)

                    If EsitoOperazione Then

                        Try
                            ' Must be called with the same handle to finish the command and raise
                            ' any server error, which becomes 1001; the output parameters hold
                            ' their values only after it returns.
                            objComando.EndExecuteNonQuery(DatiRisultato)

                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message

                        End Try

                        ' Restituisce l'eventuale errore generato dalla procedura stessa
                        If Not ErroreFunzione_internal Then

                            Try
                                ' Read as in the blocking version: DBNull or a value that cannot
                                ' be converted gives -1, and the @StringaErrore read that follows
                                ' replaces that message.
                                NumeroErrore_internal = CInt(objComando.Parameters("@Ritorno").Value)

                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try

                            Try
                                StringaErrore_internal = CStr(objComando.Parameters("@StringaErrore").Value)

                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try

                            ' A positive code clears the flag and keeps the text from
                            ' @StringaErrore untouched. For example 2 keeps the procedure's text,
                            ' 0 becomes the description for code 0, and -2 stays flagged with the
                            ' procedure's own text.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False

                            Else
                                ErroreFunzione_internal = True

                                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, _
                                                                                    CType(NumeroErrore_internal, CodiciErrore35))
                                End If

                            End If

                        End If

                    Else
                        ' Reached when the wait returns False: the command and handle go to
                        ' AnnullaQueryAsincrona, EndExecuteNonQuery is not called, and the output
                        ' parameters are not read.
                        objStoredProcedure.AnnullaQueryAsincrona(objComando, DatiRisultato)
                        ErroreFunzione_internal = True
                        ' -1002 differs from -1 and 1001, so a caller can tell a time limit from a
                        ' read failure or an execution failure.
                        NumeroErrore_internal = -1002
                        StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                    End If

                End If

            End If

        End If


        '***************************************************************
        ' PARTE FINALE DI OGNI PROCEDURA CHE ACCEDE AL DATABASE
        '***************************************************************

        ' Chiudo la connessione
        ' ---------------------
        objConnessione.Close()

    End Sub

    ''' <summary>
    ''' Blocking variant that matches SPChiamataAggiungiCondivisione350 step for step but targets
    ''' the object mapped to CodiceOggetto35.SPChiamataMiaAggiungiCondivisione; it sends the same
    ''' parameter names and types, so that procedure must declare all of them.
    ''' </summary>
    Friend Sub SPChiamataMiaAggiungiCondivisione350(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDTipoChiamata As Guid, _
                                                    ByVal AnnoRiferimento As Short, _
                                                    ByVal NumeroChiamata As Integer, _
                                                    ByVal SIDPostazione As Guid, _
                                                    ByVal TestoWorkinfo As String, _
                                                    ByVal SwPublic As Boolean)

        Dim objConnessione As SqlClient.SqlConnection
        Dim objComando As SqlClient.SqlCommand

        ' Only this lookup differs from the first method; if the code maps to a name that has no
        ' dbo object in the target database, the Sysobjects check below stops the call with the
        ' not-available message.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaAggiungiCondivisione).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '***************************************************************
        ' PARTE INIZIALE DI OGNI PROCEDURA CHE ACCEDE AL DATABASE
        '***************************************************************

        ' Apro la connessione che servirà per creare i comandi
        ' ----------------------------------------------------
        objConnessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            objConnessione.Open()

        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        ' Eseguo la query per verificare la presenza della chiave nella tabella delle stringhe di connessione  
        ' -------------------------------------------------------------------------------------------------
        If Not ErroreFunzione_internal Then

            ' Same existence check as the first method, bound to the name resolved just above.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            objComando = New SqlClient.SqlCommand(StringaSQL_internal, objConnessione)
            objComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                TabellaSQL_internal = objComando.ExecuteReader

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
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If
                    .Close()
                End With

            End If

        End If

        ' Gestisco i Parametri della Stored Procedure
        ' --------------------------------------------
        If Not ErroreFunzione_internal Then

            Try
                objComando = New SqlClient.SqlCommand(NomeComando_internal, objConnessione)
                objComando.CommandType = CommandType.StoredProcedure

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' Imposto Parametri della Stored Procedure
                ' ----------------------------------------
                ' Parametri standard delle funzioni che ritornano Dati o che Modificano Dati
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione


                ' Imposto Parametri SQL Relativi alla query vera e propria
                ' ---------------------------------------------------------
                ' Parametri Input
                '
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDPostazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

                NomeParametroSQL_internal = "@TestoWorkInfo"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = objComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                objComando.Parameters(NomeParametroSQL_internal).Value = SwPublic


                '***************************************************************
                ' ESECUZIONE DEL COMANDO E RITORNO RISULTATI
                '***************************************************************
                Try
                    ' Blocking execution with the default command timeout; as in the first method,
                    ' an exception here is reported as 1001 and the outputs are skipped.
                    objComando.ExecuteNonQuery()

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                ' Restituisce l'eventuale errore generato dalla procedura stessa
                If Not ErroreFunzione_internal Then

                    Try
                        ' DBNull or an unconvertible @Ritorno gives -1, which the @StringaErrore
                        ' read below then overwrites with the procedure's text or an empty string.
                        NumeroErrore_internal = CInt(objComando.Parameters("@Ritorno").Value)

                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = CStr(objComando.Parameters("@StringaErrore").Value)

                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' As in the first method, only a code above zero counts as success; zero and
                    ' negative codes set the error flag.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False

                    Else
                        ErroreFunzione_internal = True

                    End If

                    ' As in the first method, success codes are also replaced by their
                    ' description, unlike the asynchronous variant, which translates only codes of
                    ' zero or below.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, _
                                                                            CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

        End If


        '***************************************************************
        ' PARTE FINALE DI OGNI PROCEDURA CHE ACCEDE AL DATABASE
        '***************************************************************

        ' Chiudo la connessione
        ' ---------------------
        objConnessione.Close()

    End Sub

#End Region

End Class
